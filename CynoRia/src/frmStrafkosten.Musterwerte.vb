' Keeps the form's fee grid and the pattern values that value-based fees can carry. Each row's raw
' text sits in a hidden first column, and Zeile_anzeigen parses it into the name, rate, value and
' amount columns and decides which cells are editable or red. Pattern values are collected across
' all matters into a preview and asked for in frmMusterwert. Musterwerte_einsetzen then replaces
' them in two passes: the first rewrites positions and the common value, the second recalculates
' every matter, and the originally active matter is reloaded at the end. dblMusterHaupt,
' dblMusterMehr and bolMusterwerteOffen carry this state between calls, while
' Satzgebuehr_auswaehlen and Gebuehr_schreiben add new rate-frame fees and can set the common
' value from the first operating fee.
Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Positionen in einer Angelegenheit mit tatsächlicher Wertangabe für Haupt- oder Mehrwert durch neue Werte ersetzen
    ''' </summary>
    ''' <param name="dblHauptAlt">Alter Hauptwert</param>
    ''' <param name="dblMehrAlt">Alter Mehrwert</param>
    ''' <param name="dblHauptNeu">Neuer Hauptwert</param>
    ''' <param name="dblMehrNeu">Neuer Mehrwert</param>
    ''' <returns>Anzahl der erfolgten Anpassungen</returns>
    Private Function Positionen_Werte_ersetzen(dblHauptAlt As Double, dblMehrAlt As Double,
                                               dblHauptNeu As Double, dblMehrNeu As Double) As Integer
        Dim intAnzahl As Integer = 0
        ' The role returned by Wertrolle indexes this array: 1 selects the new main value, 2 the
        ' new additional value, 3 their sum and 0 nothing. For example, new values 8000 and 2000
        ' give {0, 8000, 2000, 10000}.
        Dim neu As Double() = {0, dblHauptNeu, dblMehrNeu, dblHauptNeu + dblMehrNeu}
        ' alle Positionen
        For i As Integer = 0 To intGebuehrenAnzahl - 1
            ' Offset rows carry no value of their own and are left untouched.
            If Ist_Anrechnungszeile(i) Then Continue For
            Dim strText As String = PosText(i)
            Dim dblWert As Double
            ' Consultation fees store only a value and no rate, so they are rewritten directly
            ' with factor 1 and never reach the rate-frame path below.
            If Ist_Beratungsverguetung(strText) Then
                ' Beratungsverguetung
                If Wertangabe_lesen(strText, dblWert) Then
                    Dim intRolle As Integer = Wertrolle(dblWert, 1.0, dblHauptAlt, dblMehrAlt)
                    If intRolle > 0 Then
                        ' vorher Haupt- oder Mehrwert war
                        PosText(i) = Ohne_Wertangabe(strText) & Wertangabe(neu(intRolle))
                        intAnzahl += 1
                    End If
                End If
                ' The Continue is needed so a consultation row is never parsed a second time as a
                ' rate fee.
                Continue For
            End If
            ' gebuehr_irgendwas_XY,ZZ mit Wertangabe
            Dim dblSatz As Double
            If Positionstext_lesen(strText, dblSatz, dblWert) Then
                Dim strName As String = Gebuehrenname(strText)
                Dim dblFaktor As Double = Wertfaktor(strName)
                ' The same factor that later scales the new value is passed here, so a row whose
                ' value was scaled from a pattern value can still be matched.
                Dim intRolle As Integer = Wertrolle(dblWert, dblFaktor, dblHauptAlt, dblMehrAlt)
                If intRolle = 0 Then Continue For
                ' Example: role 1, new main value 5000 and a factor of 0.5 from the fee table give
                ' 2500, which becomes the value for the fee lookup and the new row text.
                Dim dblGebuehr As Double = Math.Round(neu(intRolle) * dblFaktor, 2)
                ' This call sets the shared field dblWertGebuehr. A result of 0 leaves the row
                ' unchanged and uncounted.
                Satzgebuehr_ermitteln(strName, dblGebuehr, dblSatz)
                If dblWertGebuehr = 0 Then Continue For
                ' Gebührentext anpassen
                PosText(i) = modSatzrahmen.Positionstext(strName, dblSatz, dblGebuehr)
                ' PosBetrag does not refresh the row display, but the PosText assignment just
                ' before it has already done so.
                PosBetrag(i) = Format(dblWertGebuehr, "#,##0.00 €")
                intAnzahl += 1
            End If
        Next
        Return intAnzahl
    End Function

    ''' <summary>
    ''' Clears the pattern state. After this, Ist_Musterwert and Musterwerte_vorhanden return False
    ''' until new pattern values are set.
    ''' </summary>
    Private Sub Musterwerte_zuruecksetzen()
        dblMusterHaupt = 0
        dblMusterMehr = 0
        bolMusterwerteOffen = False
    End Sub

    ''' <summary>
    ''' Angelegenheiten_pruefen runs first so that a single matter is also present in
    ''' lstAngelegenheiten before its texts are gathered.
    ''' </summary>
    Private Function Alle_Gebuehrentexte() As List(Of String)
        Dim lst As New List(Of String)
        Angelegenheiten_pruefen()
        For i As Integer = 0 To lstAngelegenheiten.Count - 1
            lst.AddRange(Angelegenheit_Gebuehrentexte(i))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Builds one preview row for each fee text, across all matters, whose value matches a pattern
    ''' value. Rate fees use the factor from the fee table, consultation fees use factor 1, and
    ''' every other text is skipped. dblBetrag only receives the parsed rate, which is not used
    ''' here.
    ''' </summary>
    Private Function Musterwert_Vorschau() As List(Of frmMusterwert.clsVorschauzeile)
        Dim lst As New List(Of frmMusterwert.clsVorschauzeile)
        For Each strText As String In Alle_Gebuehrentexte()
            Dim dblBetrag As Double
            Dim dblWert As Double
            Dim strName As String
            Dim dblFaktor As Double = 1
            If Positionstext_lesen(strText, dblBetrag, dblWert) Then
                strName = Gebuehrenname(strText)
                dblFaktor = Wertfaktor(strName)
            ElseIf Not (Ist_Beratungsverguetung(strText) AndAlso Wertangabe_lesen(strText, dblWert)) Then
                Continue For
            Else
                strName = Ohne_Wertangabe(strText)
            End If
            Dim rolle = Wertrolle(dblWert, dblFaktor, dblMusterHaupt, dblMusterMehr)
            If rolle > 0 Then lst.Add(New frmMusterwert.clsVorschauzeile With {.Gebuehr = strName, .Rolle = rolle, .Faktor = dblFaktor})
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Maske zur Eingabe der gesetzl. Gebühr, ggf. Pauschale oder Gebührenempfehlung ersetzen
    ''' </summary>
    Private Sub Musterwerte_abfragen()
        ' Pattern values are only asked for when a positive main pattern value exists.
        If dblMusterHaupt <= 0 Then Exit Sub ' kein (einfacher) Wert vorgegeben
        ' Eingabemaske vorbereiten
        Dim vorschau = Musterwert_Vorschau()
        ' When no fee uses a pattern value there is nothing to ask for, so the state is cleared
        ' and no dialog appears.
        If vorschau.Count = 0 Then
            Musterwerte_zuruecksetzen()
            Exit Sub
        End If
        ' The second input is only offered when an additional pattern value exists and some row
        ' uses role 2 or 3. Otherwise the dialog asks for one value and 0 is passed as the
        ' additional value.
        Dim bolZweiWerte As Boolean = (dblMusterMehr > 0 AndAlso vorschau.Exists(Function(z) z.Rolle >= 2))
        Using frm As New frmMusterwert(bolZweiWerte, vorschau)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                Musterwerte_einsetzen(frm.WertHaupt, If(bolZweiWerte, frm.WertMehr, 0))
                ' Exiting inside Using still disposes the dialog.
                Exit Sub
            End If
        End Using
        ' bei Abbruch verbleiben Platzhalter im Dokument, ungültige Pauschalen bleiben in der Liste
        bolMusterwerteOffen = True
        ' On cancel, each row is redrawn with the open flag set, so Zeile_anzeigen marks the
        ' pattern values red and adds a tooltip.
        For i As Integer = 0 To intGebuehrenAnzahl - 1
            Zeile_anzeigen(i)
        Next
    End Sub

    ''' <summary>
    ''' Musterwerte durch echte Werte ersetzen
    ''' </summary>
    ''' <param name="dblHauptNeu">Hauptwert</param>
    ''' <param name="dblMehrNeu">Mehrwert</param>
    ''' <remarks>Bei mehreren Angelegenheiten lstAngelegenheiten in 2 Stufen durchlaufen:<br/>
    ''' 1. Stufe: Musterwerte einsetzen, Gemeinsamen Wert ersetzen<br/>
    ''' 2. Stufe: Gebühren- und Summenrechnungen alle anpassen, Istformular wiederherstellen</remarks>
    Private Sub Musterwerte_einsetzen(dblHauptNeu As Double, dblMehrNeu As Double)
        ' Angelegenheiten_pruefen makes sure lstAngelegenheiten holds at least the current matter,
        ' so the count below is valid.
        Angelegenheiten_pruefen()                      ' falls bisher eine Angelegenheit vorliegt
        Dim intIst As Integer = intAktiveAngelegenheit ' aktuelle Angelegenheit merken
        Dim intAnzahl As Integer = lstAngelegenheiten.Count
        ' Stage 2 runs only after every matter has had its values replaced in stage 1, so each
        ' matter's Neu_Rechnen in stage 2 sees the final values of all matters.
        For intStufe As Integer = 1 To 2
            For i As Integer = 0 To intAnzahl - 1
                ' With more than one matter, the current one is saved and matter i is loaded
                ' together with its RVG setting. A single matter is processed in place.
                If intAnzahl > 1 AndAlso (i <> intAktiveAngelegenheit) Then
                    Angelegenheit_merken(intAktiveAngelegenheit)
                    RVG_aktivieren(lstAngelegenheiten(i).RVG)
                    Angelegenheit_laden(i)
                End If
                If intStufe = 1 Then
                    ' Musterwerte einsetzen
                    Positionen_Werte_ersetzen(dblMusterHaupt, dblMusterMehr, dblHauptNeu, dblMehrNeu)
                    ' The common value follows the replacement only if it still equals the main
                    ' pattern value. A common value the user entered differently is kept.
                    If dblGemeinsamerWert = dblMusterHaupt Then Gemeinsamer_Wert_setzen(dblHauptNeu)
                End If
                Neu_Rechnen()
            Next
        Next
        ' Reloading happens only if the loop left a matter other than the remembered one active,
        ' and the tab is switched back to that matter.
        If intAnzahl > 1 AndAlso intAktiveAngelegenheit <> intIst Then
            Angelegenheit_merken(intAktiveAngelegenheit)
            RVG_aktivieren(lstAngelegenheiten(intIst).RVG)
            Angelegenheit_laden(intIst)
            Reiter_waehlen(intIst)
        End If
        ' The new values become the pattern values and the open flag is cleared, so no row is
        ' marked red any more.
        dblMusterHaupt = dblHauptNeu
        dblMusterMehr = dblMehrNeu
        bolMusterwerteOffen = False
    End Sub

    ''' <summary>
    ''' Returns True only while a cancelled query is still open and at least one fee still uses a
    ''' pattern value.
    ''' </summary>
    Friend Function Musterwerte_vorhanden() As Boolean
        Return bolMusterwerteOffen AndAlso Musterwert_Vorschau().Count > 0
    End Function

    Private Function Ist_Musterwert(dblWert As Double, strName As String, bolWertgebuehr As Boolean) As Boolean
        If Not bolMusterwerteOffen Then Return False
        ' The table factor applies only to rate fees. For example, a consultation row passes False
        ' and is compared with factor 1.
        Dim dblFaktor As Double = If(bolWertgebuehr, Wertfaktor(strName), 1)
        Return (Wertrolle(dblWert, dblFaktor, dblMusterHaupt, dblMusterMehr) > 0)
    End Function

    ''' <summary>
    ''' Returns column 6 of the first row whose column 0 matches the name exactly and
    ''' case-sensitively. A missing name or a non-numeric entry gives 1.
    ''' </summary>
    Private Function Wertfaktor(strName As String) As Double
        For i As Integer = 0 To UBound(objNeuGebuehren)
            If String.Equals(strName, CStr(objNeuGebuehren(i, 0))) Then
                If IsNumeric(objNeuGebuehren(i, 6)) Then
                    Return objNeuGebuehren(i, 6)
                Else
                    Return 1
                End If
            End If
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Uses column 5 of fee table row i when it is numeric, otherwise the middle of the frame. For
    ''' example, a frame of 0.5 to 2.5 gives 1.5.
    ''' </summary>
    Private Function Rahmen_Vorschlag(i As Integer, dblUntergrenze As Double, dblObergrenze As Double) As Double
        If IsNumeric(objNeuGebuehren(i, 5)) Then
            Return objNeuGebuehren(i, 5)
        Else
            Return (dblUntergrenze + dblObergrenze) / 2
        End If
    End Function

    ''' <summary>
    ''' Adds the fee of table row i. dblWert is a shared field: it is set to 0 here and then either
    ''' taken from the common value or filled by the frmWert dialog, where -1 means the user
    ''' cancelled.
    ''' </summary>
    Private Sub Satzgebuehr_auswaehlen(i As Integer, ItemText As String)
        Dim dblUntergrenze As Double
        Dim dblObergrenze As Double
        Dim dblSchluessel As Double
        If Satzrahmen_suchen(ItemText, dblUntergrenze, dblObergrenze, dblSchluessel) Then
            dblWert = 0
            ' intGebuehrennummer holds the fee number only while the value is being determined and
            ' is reset to 0 right after.
            intGebuehrennummer = objNeuGebuehren(i, 4)
            ' For a fixed rate such as 1.3 to 1.3 with a common value already set, no dialog is
            ' shown and the rate and value are taken over directly.
            If (dblGemeinsamerWert > 0) And (dblUntergrenze = dblObergrenze) Then
                ' erst hier üben die Gemeinsamen Werte ihre Wirkung aus: alle identischen Rahmen mit Wert füllen
                dblGebuehrensatz = dblUntergrenze                           ' Standardwert
                dblWert = dblGemeinsamerWert                                ' wie die erste angesetzte Gebühr
            Else
                ' Ermittlung von Gebührensatz und Bemessungswert über die Gebührenrahmen-Eingabe
                frmWert.Satzrahmen_setzen(dblUntergrenze, dblObergrenze, dblSchluessel)
                If dblGemeinsamerWert > 0 Then frmWert.Wert_vorgeben(dblGemeinsamerWert)
                frmWert.ShowDialog(Me)
            End If
            intGebuehrennummer = 0
            ' A value of -1 ends silently. A value of 0 also sets bolAbbruch so the caller can
            ' tell that the fee was refused.
            If dblWert = -1 Then Exit Sub
            If dblWert = 0 Then
                MsgBox("Sie haben keinen Wert angegeben. Die Gebühr wird nicht eingetragen.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "QuanoBex RVG premium: Abbruch bei Wertgebühr")
                bolAbbruch = True
                Exit Sub
            End If
            ' Gebühr entnehmen
            Dim dblFaktor As Double = dblWert
            ' Example: value 10000 and column 6 equal to 0.5 give 5000, which then determines the
            ' fee amount. The common value keeps the unscaled 10000.
            If IsNumeric(objNeuGebuehren(i, 6)) Then dblFaktor = Math.Round(dblWert * CDbl(objNeuGebuehren(i, 6)), 2)
            Satzgebuehr_ermitteln(ItemText, dblFaktor, dblGebuehrensatz)
            If dblWertGebuehr = 0 Then Exit Sub
            ' This must be checked before the row is written, because afterwards the new row would
            ' count as an existing operating fee and the check would always fail.
            Dim bolGemeinsamenWertVorschlagen As Boolean = Gemeinsamen_Wert_vorschlagen(ItemText)
            ' Comparing the row count with this snapshot sets the common value only if
            ' Gebuehr_schreiben really added a row. Its error handler returns without adding one.
            Dim intIst As Integer = intGebuehrenAnzahl
            ' The fee amount is passed as upper bound, lower bound and court-appointed amount.
            ' Because the bounds are equal, no range is appended to the text, and the suggested
            ' amount is this fee amount.
            Gebuehr_schreiben(dblWertGebuehr, dblWertGebuehr, dblWertGebuehr, CDbl(objNeuGebuehren(i, 4)),
                             modSatzrahmen.Positionstext(ItemText, dblGebuehrensatz, dblFaktor), 1)
            If bolGemeinsamenWertVorschlagen AndAlso intGebuehrenAnzahl > intIst Then
                Gemeinsamer_Wert_setzen(dblWert)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Proposes the common value only for the first operating fee: none may be set yet, the new fee
    ''' must be one, and no existing row may be one.
    ''' </summary>
    Private Function Gemeinsamen_Wert_vorschlagen(ItemText As String) As Boolean
        ' eine neue Betriebsgebühr ist vorhanden, eine weitere Betriebsgebühr nicht
        If (dblGemeinsamerWert > 0) OrElse Not Ist_Betriebsgebuehr(ItemText) Then Return False ' nicht relevant
        For i As Integer = 0 To intGebuehrenAnzahl - 1
            If Ist_Betriebsgebuehr(PosText(i)) Then Return False ' es gibt schon eine
        Next
        Return True ' die neue Gebühr ist die erste Betriebsgebühr
    End Function

    Private Function Ist_Betriebsgebuehr(strText As String) As Boolean
        ' The fee type is compared without regard to case, but the name must contain the word in
        ' its exact spelling.
        Return (Gebuehrenart_der_Zeile(strText).ToUpperInvariant = "VERFAHREN" OrElse
                Gebuehrenname(strText).Contains("Geschäftsgebühr"))
    End Function

    ''' <summary>
    ''' Appends a fee row and updates the flat-fee counters from the focused entry of lvAuswahl2.
    ''' Without dblVorschlag, the amount defaults to the middle of the bounds, for example 100 and
    ''' 500 give 300.
    ''' </summary>
    Private Sub Gebuehr_schreiben(dblObergrenze As Double, dblUntergrenze As Double, dblPflichtverteidiger As Double,
                                 dblSonstiges As Double, Name As String, intWechsel As Integer, Optional dblVorschlag As Double = -1)
        ' Gebühr in Textfelder eintragen
        '   dblVorschlag:        anzusetzende Gebühr
        If dblVorschlag < 0 Then dblVorschlag = (dblUntergrenze + dblObergrenze) / 2
        ' Any runtime error from here on, including one from the lvAuswahl2 lookups, shows the
        ' message below, adds no row and leaves intGebuehrenAnzahl unchanged.
        On Error GoTo Fehler

        Dim strText As String
        ' The range is shown in whole euros, as in "Name (100 € - 500 €)", unless frames are
        ' hidden or the bounds are equal.
        If Not bolGebuhrenrahmen_Ausblenden And Not (dblUntergrenze = dblObergrenze) Then
            strText = Name & " (" & Format(dblUntergrenze, "#,##0 €") & " - " & Format(dblObergrenze, "#,##0 €)")
        Else
            strText = Name
        End If
        ' Any of these four numbers only sets the preliminary-procedure flag to 1. The ElseIf
        ' below counts up, and because And binds tighter than Or, its Pauschalgebuehr_Teil2_3 test
        ' counts on its own, whatever the three exclusions say.
        If (InStr(1, lvAuswahl2.FocusedItem.Text, "4104", CompareMethod.Binary) > 0) Or (InStr(1,
            lvAuswahl2.FocusedItem.Text, "5101", CompareMethod.Binary) > 0) Or (InStr(1,
            lvAuswahl2.FocusedItem.Text, "5103", CompareMethod.Binary) > 0) Or (InStr(1, lvAuswahl2.FocusedItem.Text, "5105", CompareMethod.Binary) > 0) Then
            ' Ermittlungsverfahren: feststellen, ob dieses Verfahren geführt wird
            intPauschale_Ermittlungsverfahren = 1
        ElseIf (InStr(1, lvAuswahl2.FocusedItem.Text, "Verfahrensgebühr", CompareMethod.Binary) > 0) And
               (InStr(1, lvAuswahl2.FocusedItem.Text, "4141", CompareMethod.Binary) = 0) And
               (InStr(1, lvAuswahl2.FocusedItem.Text, "5115", CompareMethod.Binary) = 0) And
               (InStr(1, lvAuswahl2.FocusedItem.Text, "6216", CompareMethod.Binary) = 0) Or
               Pauschalgebuehr_Teil2_3(lvAuswahl2.FocusedItem.Text) Then
            ' Hauptverfahren: Feststellung, ob "großes" Verfahren geführt wurde (>Strafrichter)
            intPauschale_Hauptverfahren += 1
        End If
        ' When bolPflichtverteidiger is set, the row shows the court-appointed amount instead of
        ' the suggestion.
        Dim strBetrag As String = If(bolPflichtverteidiger, Format(dblPflichtverteidiger, "#,##0.00 €"), Format(dblVorschlag, "#,##0.00 €"))
        Dim intBetrag As Integer = Zeile_hinzufuegen(strText, strBetrag)
        Position_markieren(intBetrag)
        ' Zeile_hinzufuegen does not count rows, so the count is raised here. Callers rely on it
        ' to see whether the row was added.
        intGebuehrenAnzahl += 1
        Position_anpassen(20)
        Neu_Rechnen()
        Exit Sub
Fehler:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
               "QuanoBex RVG premium: Fehlermeldung Gebühr schreiben")
    End Sub

    ''' <summary>
    ''' Scales a logical pixel size by DpiFaktor. For example, 30 at factor 1.5 gives 45, and CInt
    ''' rounds halves to the nearest even number.
    ''' </summary>
    Friend Function Px(n As Integer) As Integer
        Return CInt(n * DpiFaktor)
    End Function

    ' Zeilenhöhe für Grids und Textfelder
    Private ReadOnly Property ZEILENHOEHE As Integer
        Get
            ' The row height is 30 logical pixels, scaled by Px.
            Return Px(30)
        End Get
    End Property

    ''' <summary>
    ''' Text einer Gebührenzeile anlesen oder ändern
    ''' </summary>
    Default Friend Property PosText(intPosition As Integer) As String
        Get
            ' Column 0 is the hidden raw text from which every visible column of the row is
            ' derived.
            Return dgvGebuehren.Rows(intPosition).Cells(0).Value
        End Get
        Set(value As String)
            dgvGebuehren.Rows(intPosition).Cells(0).Value = value
            ' Changing the text always redraws the row, so name, rate, value and editability stay
            ' in line with it.
            Zeile_anzeigen(intPosition)
        End Set
    End Property

    ''' <summary>
    ''' Betrag einer Gebührenzeile anlesen oder ändern
    ''' </summary>
    Friend Property PosBetrag(intPosition As Integer) As String
        Get
            ' Column 4 holds the formatted amount. Setting it does not redraw the row.
            Return dgvGebuehren.Rows(intPosition).Cells(4).Value
        End Get
        Set(value As String)
            dgvGebuehren.Rows(intPosition).Cells(4).Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the new row index. Unlike Zeile_einfuegen, it does not raise intGebuehrenAnzahl, so
    ''' the caller has to do that.
    ''' </summary>
    Private Function Zeile_hinzufuegen(strText As String, strBetrag As String) As Integer
        Dim intPosition As Integer = dgvGebuehren.Rows.Add()
        PosBetrag(intPosition) = strBetrag
        PosText(intPosition) = strText
        Return intPosition
    End Function

    Private Sub Zeile_einfuegen(intZeile As Integer, strText As String, strBetrag As String)
        ' Inserting shifts all later rows down by one, so indices held for them become stale.
        dgvGebuehren.Rows.Insert(intZeile, 1)
        intGebuehrenAnzahl += 1
        PosBetrag(intZeile) = strBetrag
        PosText(intZeile) = strText
    End Sub

    ''' <summary>
    ''' Format- und Feldeinstellungen für eine Zeile anpassen
    ''' </summary>
    ''' <param name="intPosition">Zeilenindex</param>
    Private Sub Zeile_anzeigen(intPosition As Integer)
        ' Cell styles stay with the row, so every style set in one branch is reset in the others
        ' to cope with a row whose content has changed.
        Dim dgvZeile As DataGridViewRow = dgvGebuehren.Rows(intPosition)
        Dim strText As String = dgvZeile.Cells(0).Value
        Dim dblSatz As Double
        Dim dblHaupt As Double
        Dim dblMehr As Double
        Dim strName As String = strText
        Dim strGebuehr As String = ""
        Dim strWert As String = ""
        Dim dblUnten As Double
        Dim dblOben As Double
        Dim bolRahmen As Boolean = False
        Dim bolWert As Boolean = False
        ' Offset rows show their text indented. Their rate, value and amount cells are locked, and
        ' the amount is red.
        If TypeOf dgvZeile.Tag Is clsAnrechnungszeile Then
            dgvZeile.Cells(1).Value = strText
            dgvZeile.Cells(1).Style.Padding = New Padding(24, 0, 0, 0)
            dgvZeile.Cells(2).Value = ""
            dgvZeile.Cells(3).Value = ""
            For Each intSpalte In {2, 3, 4}
                dgvZeile.Cells(intSpalte).ReadOnly = True
                dgvZeile.Cells(intSpalte).Style.BackColor = Color.WhiteSmoke
            Next
            dgvZeile.Cells(4).Style.ForeColor = Farbe.Rot
            Exit Sub
        End If

        ' This resets the red amount colour in case the row was shown as an offset row before.
        dgvZeile.Cells(4).Style.ForeColor = Nothing ' Defaultwert

        ' The rate is shown as "0.0#", so 1.3 appears as 1.3, 1.25 as 1.25 and 2 as 2.0, with the
        ' culture's decimal sign. The rate is editable only when the frame found has a lower bound
        ' below its upper bound.
        If Positionstext_lesen(strText, dblSatz, dblHaupt) Then
            ' gebuehr_irgendwas_XY,ZZ mit Wertangabe
            strName = Gebuehrenname(strText)
            strGebuehr = Format(dblSatz, "0.0#")
            strWert = Format(dblHaupt, "#,##0.00 €")
            bolWert = True

            If Satzrahmen_suchen(strName, dblUnten, dblOben, 0) Then
                bolRahmen = (dblUnten < dblOben)
            End If
        ElseIf Ist_Beratungsverguetung(strText) Then
            ' For a consultation fee the value stays editable even when the text holds no value
            ' yet, so a first value can be entered.
            strName = Ohne_Wertangabe(strText)
            If Wertangabe_lesen(strText, dblHaupt) Then
                strWert = Format(dblHaupt, "#,##0.00 €")
            End If
            bolWert = True
        End If

        ' An increase row locks rate and value and is indented. If the row was not parsed as a
        ' rate fee, its full text is used as the name.
        Dim bolErhoehung As Boolean = Ist_Erhoehung(strText)
        If bolErhoehung Then
            If strGebuehr = "" Then strName = strText ' E 1008 überschreibt Name
            bolRahmen = False
            bolWert = False
        End If
        ' Einrückung für E 1008
        dgvZeile.Cells(1).Style.Padding = New Padding(If(bolErhoehung, 24, 0), 0, 0, 0)

        dgvZeile.Cells(1).Value = strName       ' Name in Spalte 1
        dgvZeile.Cells(2).Value = strGebuehr    ' Faktor in Spalte 2
        dgvZeile.Cells(3).Value = strWert       ' Wert in Spalte 3

        dgvZeile.Cells(2).ReadOnly = (Not bolRahmen)
        dgvZeile.Cells(3).ReadOnly = (Not bolWert)
        dgvZeile.Cells(2).Style.BackColor = If(bolRahmen, SystemColors.Window, Color.WhiteSmoke)
        dgvZeile.Cells(3).Style.BackColor = If(bolWert, SystemColors.Window, Color.WhiteSmoke)

        ' Only rows that show a value are checked for pattern values. A non-empty rate marks a
        ' rate fee, so its table factor is applied.
        Dim bolMusterwert As Boolean = (bolWert AndAlso (strWert <> "") AndAlso Ist_Musterwert(dblHaupt, strName, strGebuehr <> ""))
        dgvZeile.Cells(3).Style.ForeColor = If(bolMusterwert, Farbe.Rot, Nothing)
        dgvZeile.Cells(3).ToolTipText = If(bolMusterwert, "Musterwert - bitte Gegenstandswert eintragen", "")

        ' The amount is editable only for rows that are not increases and that pass
        ' Betrag_bearbeitbar.
        Dim bolBetragZeile As Boolean = Not bolErhoehung AndAlso Betrag_bearbeitbar(strName)
        dgvZeile.Cells(4).ReadOnly = Not bolBetragZeile
        dgvZeile.Cells(4).Style.BackColor = If(bolBetragZeile, SystemColors.Window, Color.WhiteSmoke)
    End Sub

    ''' <summary>
    ''' Decides whether a fee's amount may be typed in. Names missing from the fee table and
    ''' allowances are editable, while levy fees and reference fees are locked.
    ''' </summary>
    Private Function Betrag_bearbeitbar(strName As String) As Boolean
        If Ist_Hebegebuehr(strName) Then Return False       ' readonly: Hebegebühr, wird nicht gezählt
        Dim intPosition As Integer = Gebuehrenzeile_suchen(strName)
        If intPosition < 0 Then Return True                        ' Beratungsvergütung: immer bearbeitbare Zeile
        If Ist_Freibetrag(intPosition) Then Return True
        If Ist_Bezugsgebuehr(intPosition) Then Return False     ' alle anderen berechneten Zeilen: nur readonly
        ' Gebühr, die keine Bezugsgebühr, Freibetrag oder Hebegebühr ist: bearbeitbare Zeile
        Dim strGebuehr As String = objNeuGebuehren(intPosition, 1)
        Dim strBetrag As String = objNeuGebuehren(intPosition, 2)
        ' The amount is locked when column 4 is numeric and column 2 is not, or when columns 1 and
        ' 2 are numeric and equal, for example 20 and 20. The AndAlso makes CDbl run only after
        ' both IsNumeric checks succeed.
        Return Not ((IsNumeric(objNeuGebuehren(intPosition, 4)) And Not IsNumeric(strBetrag)) OrElse
               (IsNumeric(strGebuehr) And IsNumeric(strBetrag) AndAlso CDbl(strGebuehr) = CDbl(strBetrag)))
    End Function

    ''' <summary>
    ''' Zeilenindex der aktuellen Position ermitteln
    ''' </summary>
    Friend Function MarkiertePosition() As Integer
        ' Returns -1 when no row is current, for example in an empty grid.
        If dgvGebuehren.CurrentRow Is Nothing Then Return -1 Else Return dgvGebuehren.CurrentRow.Index
    End Function

    ''' <summary>
    ''' Position markieren
    ''' </summary>
    Private Sub Position_markieren(intPosition As Integer)
        ' Out-of-range indices, such as -1, are ignored. Column 1 is chosen because the hidden
        ' column 0 cannot become the current cell.
        If (intPosition >= 0) And (intPosition < dgvGebuehren.Rows.Count) Then
            dgvGebuehren.CurrentCell = dgvGebuehren.Rows(intPosition).Cells(1)
        End If
    End Sub

#Region "dgvGebuehren neu anlegen"
    Private Sub Gebuehrentabelle_einrichten()
        ' Setup runs once. Existing columns mean the grid is already built.
        If dgvGebuehren.Columns.Count > 0 Then Exit Sub

        ' The order of AddRange below fixes the indices 0 to 5 that PosText, PosBetrag and
        ' Zeile_anzeigen use. Column 0 is hidden and holds the raw text.
        Dim c0 As New DataGridViewTextBoxColumn With {.Name = "colText", .Visible = False, .ReadOnly = True}
        Dim c1 As New DataGridViewTextBoxColumn With {.Name = "colGebuehr", .HeaderText = "Gebühr", .ReadOnly = True,
            .Width = Px(GEBUEHR_SPALTE_MAX), .SortMode = DataGridViewColumnSortMode.NotSortable}
        c1.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Dim c2 As New DataGridViewTextBoxColumn With {.Name = "colSatz", .HeaderText = "Satz", .Width = Px(60),
            .SortMode = DataGridViewColumnSortMode.NotSortable}
        c2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Dim c3 As New DataGridViewTextBoxColumn With {.Name = "colWert", .HeaderText = "Wert", .Width = Px(130),
            .SortMode = DataGridViewColumnSortMode.NotSortable}
        c3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The amount column takes the width of txtSumme.
        Dim c4 As New DataGridViewTextBoxColumn With {.Name = "colBetrag", .HeaderText = "Betrag", .Width = txtSumme.Width,
            .SortMode = DataGridViewColumnSortMode.NotSortable}
        c4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The regular fee column is hidden, read-only and styled like the sum fields.
        Dim cR As New DataGridViewTextBoxColumn With {.Name = "colRegel", .HeaderText = "Regelverg.", .ReadOnly = True,
            .Visible = False, .Width = txtSumme.Width, .SortMode = DataGridViewColumnSortMode.NotSortable,
            .ToolTipText = "Regelvergütung nach §§ 13, 50 RVG (Wahlanwaltsvergütung) - wird berechnet"}
        cR.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        cR.DefaultCellStyle.BackColor = Farbe.Grund
        cR.DefaultCellStyle.ForeColor = Farbe.Summen
        cR.DefaultCellStyle.SelectionBackColor = Farbe.Hover
        cR.DefaultCellStyle.SelectionForeColor = Farbe.Summen
        dgvGebuehren.Columns.AddRange(c0, c1, c2, c3, c4, cR)
        c2.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        c3.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        c4.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        cR.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgvGebuehren.ColumnHeadersVisible = True
        dgvGebuehren.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvGebuehren.ColumnHeadersHeight = Px(26)
        dgvGebuehren.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        ' Header visual styles must be off for the header colours and bold font to show. The
        ' matching selection colours keep the headers from highlighting.
        dgvGebuehren.EnableHeadersVisualStyles = False
        dgvGebuehren.ColumnHeadersDefaultCellStyle.BackColor = SystemColors.Window
        dgvGebuehren.ColumnHeadersDefaultCellStyle.ForeColor = SystemColors.GrayText
        dgvGebuehren.ColumnHeadersDefaultCellStyle.Font = New Font(Font, FontStyle.Bold)
        dgvGebuehren.ColumnHeadersDefaultCellStyle.SelectionBackColor = dgvGebuehren.ColumnHeadersDefaultCellStyle.BackColor
        dgvGebuehren.ColumnHeadersDefaultCellStyle.SelectionForeColor = dgvGebuehren.ColumnHeadersDefaultCellStyle.ForeColor

        ' Wrapping in the name column together with AllCells sizing lets rows grow beyond 30
        ' logical pixels, but never shrink below it. Each height change re-runs Layout_anpassen.
        dgvGebuehren.RowTemplate.Height = ZEILENHOEHE
        dgvGebuehren.RowTemplate.MinimumHeight = ZEILENHOEHE
        dgvGebuehren.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        c1.DefaultCellStyle.Padding = New Padding(0, Px(3), 0, Px(3)) ' padding oben und unten

        AddHandler dgvGebuehren.RowHeightChanged, Sub(s, a) Layout_anpassen()
        dgvGebuehren.DefaultCellStyle.Font = Font
        dgvGebuehren.DefaultCellStyle.BackColor = SystemColors.Window
        dgvGebuehren.DefaultCellStyle.SelectionBackColor = Farbe.Markierung
        dgvGebuehren.DefaultCellStyle.SelectionForeColor = Color.White

        Tabellenbreite_anpassen()
        ' An empty grid is only as tall as its header. Layout code resizes it later.
        dgvGebuehren.Height = dgvGebuehren.ColumnHeadersHeight + 1
    End Sub

    ''' <summary>
    ''' The name column is fitted first, then the form's minimum width, which may depend on the new
    ''' grid width.
    ''' </summary>
    Private Sub Tabellenbreite_anpassen()
        Gebuehrenspalte_anpassen()
        Fenster_Mindestbreite_anpassen()
    End Sub

    ''' <summary>
    ''' Breite der Gebührenbezeichnung anpassen, sonstige Spalten bleiben fix
    ''' </summary>
    Private Sub Gebuehrenspalte_anpassen()
        ' The flag stops nested calls while a resize is running. Four columns or fewer means the
        ' grid is not built yet, since it gets six.
        If bolSpalteAnpassen OrElse dgvGebuehren.Columns.Count <= 4 Then Exit Sub
        bolSpalteAnpassen = True
        Try
            Dim colBez As DataGridViewColumn = dgvGebuehren.Columns(1)
            ' The 3 pixels are added to the summed widths of all other visible columns.
            Dim intBreite As Integer = 3
            For Each col As DataGridViewColumn In dgvGebuehren.Columns
                If col.Visible AndAlso (col IsNot colBez) Then intBreite += col.Width
            Next
            ' The name column gets whatever panel width is left after the grid's left offset, a
            ' 28-pixel margin, the vertical scrollbar and the other columns.
            Dim intAuto As Integer = PanelBerechnung.Width - dgvGebuehren.Left - Px(28) -
                                     SystemInformation.VerticalScrollBarWidth - intBreite
            ' The result is clamped to the range MIN to MAX. For example, with MIN 200 and MAX
            ' 400, an available 500 gives 400 and 150 gives 200. If MIN were above MAX, MIN would
            ' win.
            Dim intZielbreite As Integer = Math.Max(Px(GEBUEHR_SPALTE_MIN), Math.Min(Px(GEBUEHR_SPALTE_MAX), intAuto))
            Dim bolAnpassung As Boolean = (colBez.Width <> intZielbreite) OrElse (dgvGebuehren.Width <> (intBreite + intZielbreite))
            colBez.Width = intZielbreite
            dgvGebuehren.Width = intBreite + intZielbreite
            Endbetrag_Layout()
            ' Positions are only moved again when the column or grid width really changed.
            If bolAnpassung Then Position_anpassen(20)
        Finally
            ' Finally clears the flag even after an exception, so later resizes are not blocked.
            bolSpalteAnpassen = False
        End Try
    End Sub

#End Region

End Class
