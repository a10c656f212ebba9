' Lets the user move a fee group within the invoice grid, builds the hint panel shown under the
' fee list, and runs the beginner guide with its step cards. Both hints and guide are rebuilt from
' current state by Hinweise_aktualisieren and Einsteiger_aktualisieren, which many handlers call
' after each change. A hint row keeps the grid row object, so its links still find the fee after
' rows shift. Suppressed hints are stored as string keys from Hinweisschluessel, and the guide's
' progress lives in the bolEinsteiger… flags that Einsteiger_Schritt turns into a step number.
Partial Public Class frmStrafkosten
    Inherits Form

    ''' <summary>Verschieben der Box in der Ansicht, Neurechnen des Wertes</summary>
    Private Sub Gebuehr_verschieben(intRichtung As Integer)
        ' Moving is only possible while the invoice toolbar is enabled; an open cell edit is
        ' committed first so its value is not lost when rows are removed and reinserted.
        If Not ts_Rechnung.Enabled Then Exit Sub
        If dgvGebuehren.IsCurrentCellInEditMode Then dgvGebuehren.EndEdit()

        ' Verschieben_Ziel fills ziele with the grid's fee groups, each a list of rows, and
        ' intAnzahl with the index of the group being moved; a negative return means no move is
        ' possible in that direction.
        Dim ziele As List(Of List(Of DataGridViewRow)) = Nothing
        Dim intAnzahl As Integer
        Dim intPosition As Integer = Verschieben_Ziel(intRichtung, True, ziele, intAnzahl)
        If intPosition < 0 Then Exit Sub

        ' The group is moved in the list first, so the sums below already count the groups before
        ' the target in their new order.
        Dim rows As List(Of DataGridViewRow) = ziele(intAnzahl)
        ziele.RemoveAt(intAnzahl)
        ziele.Insert(intPosition, rows)
        ' Anrechnungszeilen entfernen
        For i As Integer = dgvGebuehren.Rows.Count - 1 To 0 Step -1
            If Ist_Anrechnungszeile(i) Then
                dgvGebuehren.Rows.RemoveAt(i)
                intGebuehrenAnzahl -= 1
            End If
        Next
        ' möglicherweise vorhandene Zeilen entfernen
        For Each row In rows
            dgvGebuehren.Rows.Remove(row)
        Next
        ' Target index is the sum of the sizes of the groups now in front. Example: groups of 2, 1
        ' and 3 rows; moving the first to position 1 gives the order 1, 2, 3, so ziel = 1 and the
        ' two rows go to indices 1 and 2.
        Dim ziel As Integer = 0
        For i As Integer = 0 To intPosition - 1
            ziel += ziele(i).Count
        Next
        ' und neu einfügen
        For Each row In rows
            dgvGebuehren.Rows.Insert(ziel, row)
            ziel += 1
        Next
        ' Index is read from the row object, not kept, because removals and insertions shift it;
        ' it is marked again after recalculation and scrolling, since those can move the row once
        ' more.
        Position_markieren(rows(0).Index)
        Neu_Rechnen()
        Position_anpassen(20)
        Position_markieren(rows(0).Index)
    End Sub

    ''' <summary>
    ''' Clears the suppressed hint keys and the beginner flags for list choice, start and finished
    ''' pass; bolEinsteigerAn and bolEinsteigerSitzungAus stay as they are.
    ''' </summary>
    Private Sub Hinweise_zuruecksetzen()
        setHinweiseAus.Clear()
        bolEinsteigerListeGewaehlt = False
        bolEinsteigerBegonnen = False
        bolEinsteigerDurchgangFertig = False
    End Sub

    ' Schlüssel für die Unterdrückung eines Hinweisfensters für die behandelte Zeile
    Private Function Hinweisschluessel(intZeile As Integer) As String
        ' The key combines the active matter's Id, the fee number and the ordinal of this fee
        ' among non-deduction, non-increase rows with the same number up to and including
        ' intZeile. Example: the second row with a given number gets ordinal 2. A dismissed hint
        ' therefore stays hidden when rows with other numbers are added or moved.
        Dim neueVV As String = VV_Nummer(Me(intZeile))
        ' VV-Nummer der Zeile und Lfd. Nr. der Teil-Gebühr eintragen
        Dim intTeilgebuehrlfd As Integer = 0
        For i As Integer = 0 To intZeile
            If Not Ist_Anrechnungszeile(i) AndAlso Not Ist_Erhoehung(Me(i)) Then
                If VV_Nummer(Me(i)) = neueVV Then intTeilgebuehrlfd += 1
            End If
        Next
        ' If the active matter index is out of range, the Id part is empty and the key starts with
        ' the separator.
        Return $"{If(intAktiveAngelegenheit < lstAngelegenheiten.Count, lstAngelegenheiten(intAktiveAngelegenheit).Id, "")}|{neueVV}|{intTeilgebuehrlfd}"
    End Function

    ' Anrechnungsregeln der Gebühr zur Ermittlung des Hinweistexts
    Private Function Hinweisregeln(intZeile As Integer) As List(Of clsAnrechnungsregel)
        ' Only rules with GesamtTeil 0 and not of kind Spezial produce hints; sorting by target
        ' count puts the narrowest rule first, and OrderBy keeps the original order among equal
        ' counts.
        Return Anrechnungsregeln_fuer(intZeile).FindAll(Function(r As clsAnrechnungsregel) r.GesamtTeil = 0 AndAlso r.Art <> Anrechnungsart.Spezial).OrderBy(Function(r As clsAnrechnungsregel) r.Ziele.Count).ToList
    End Function

    ''' <summary>
    ''' Builds the rule name shown in hints; the source is appended as " VV " plus Quelle only if it
    ''' is non-empty, does not start with "§" and is not already in the name. Example: Bezeichnung
    ''' "X" and Quelle "4100" give "X VV 4100".
    ''' </summary>
    Private Shared Function Regelname(r As clsAnrechnungsregel) As String
        Dim strName As String = r.Bezeichnung
        ' Quelle nur anhängen, wenn nicht in bezeichnung enthalten
        If r.Quelle <> "" AndAlso Not r.Quelle.StartsWith("§") AndAlso Not strName.Contains(r.Quelle) Then strName &= " VV " & r.Quelle
        Return strName
    End Function

    Private Sub Hinweise_aktualisieren()
        ' Nothing is built before the design is applied; bolHinweiseAktiv blocks re-entry while a
        ' pass runs, bolAnrechnungAbgleich blocks passes during a deduction match, and the Finally
        ' always releases the guard.
        If Not bolDesignAngewendet Then Exit Sub
        If bolHinweiseAktiv OrElse bolAnrechnungAbgleich Then Exit Sub
        bolHinweiseAktiv = True
        Try
            Dim zeilen As New List(Of LawHinweisbereich.Zeile)
            Dim hoehe As Integer

            ' Outside the invoice view the list stays empty, so the code below hides the panel.
            If ts_Rechnung.Enabled AndAlso PanelBerechnung.Visible Then
                ' Limits the scan to fee rows that exist in the grid even if intGebuehrenAnzahl is
                ' larger.
                Dim intLetzteInReko As Integer = Math.Min(intGebuehrenAnzahl, dgvGebuehren.Rows.Count)
                ' For PKH and assigned defence no deduction hints are built; only the 1008 hint
                ' can still appear.
                Dim bolHinweisAufAnrechnung As Boolean = Not bolPKH AndAlso Not bolPflichtverteidiger
                ' Die einzige markierte Position als fett kennzeichnen, -1 wenn keine markiert
                Dim intMarkierteZeile As Integer = If(MarkiertePosition() >= 0, Grundzeile(MarkiertePosition()), -1)
                ' Mögliche Quellen für Anrechnungen, bei Bedarf ermittelt
                Dim vorgeschlageneGebuehren As List(Of clsRechnungsquelle) = Nothing
                ' bereits angerechnete Quell-Gebühren
                Dim setVorgemerkt As New HashSet(Of String)
                ' Collects every source fee already used by an existing deduction as "matter|fee
                ' key", so a later suggestion never proposes it again.
                For i As Integer = 0 To intLetzteInReko - 1
                    Dim vorhandene As List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)) = Anrechnungen_der_Zeile(i)
                    If vorhandene IsNot Nothing Then
                        For Each a In vorhandene
                            If a.Item1.QuelleAngelegenheit <> "" Then setVorgemerkt.Add(a.Item1.QuelleAngelegenheit & "|" & a.Item1.QuelleGebuehr)
                        Next
                    End If
                Next
                For i As Integer = 0 To intLetzteInReko - 1
                    Dim txt As String = Me(i)
                    ' Deduction and increase rows, rows without a fee number and rows whose key
                    ' the user dismissed get no hint.
                    If Not Ist_Anrechnungszeile(i) AndAlso Not Ist_Erhoehung(txt) Then
                        Dim vv As String = VV_Nummer(txt)
                        If vv <> "" Then
                            Dim strSchluessel As String = Hinweisschluessel(i)
                            If Not setHinweiseAus.Contains(strSchluessel) Then
                                Dim eigeneAnrechnungen As List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)) = Anrechnungen_der_Zeile(i)
                                Dim regeln As New List(Of clsAnrechnungsregel)
                                ' Rules are only looked up for fees that have no deductions yet.
                                If bolHinweisAufAnrechnung AndAlso (eigeneAnrechnungen Is Nothing OrElse eigeneAnrechnungen.Count = 0) Then regeln = Hinweisregeln(i)
                                Dim intVVTeil As Integer = VV_Teil(txt)
                                ' The 1008 hint is offered when the VV_Teil value is 2 or 3, the
                                ' fee table allows an increase and the fee has no increase rows.
                                Dim bolHinweisAuf1008 As Boolean = (intVVTeil = 2 OrElse intVVTeil = 3) AndAlso Erhoehungsfaehig(txt) AndAlso Erhoehungszeilen_zaehlen(i) = 0
                                If regeln.Count <> 0 OrElse bolHinweisAuf1008 Then
                                    ' The hint keeps the grid row object rather than its index, so
                                    ' the link handler finds the fee even after rows shift.
                                    Dim xx As New clsHinweisBezug With {.Zeile = dgvGebuehren.Rows(i)}
                                    Dim z As New LawHinweisbereich.Zeile With {.Schluessel = strSchluessel, .Bezug = xx, .Hervorgehoben = (i = intMarkierteZeile)}
                                    ' The link keys "jetzt", "erfassen" and "1008" passed to
                                    ' Hinzufuegen are the cases matched in
                                    ' pnlHinweise_LinkGeklickt.
                                    z.Hinzufuegen($"VV {vv}:", "", True, False)
                                    ' Anrechnung in mehreren Varianten, 1. Jetzt anrechnen, 2. erfassen
                                    If regeln.Count > 0 Then
                                        ' Possible sources are fetched at most once per pass and
                                        ' only when some fee needs them.
                                        If vorgeschlageneGebuehren Is Nothing Then vorgeschlageneGebuehren = Quellen_fuer_Anrechnung()
                                        For Each r In regeln
                                            ' Rules are tried in order of fewest targets. The
                                            ' first rule with an unused source whose VV number is
                                            ' the rule's source wins.
                                            xx.Quelle = vorgeschlageneGebuehren.Find(Function(g As clsRechnungsquelle) Not setVorgemerkt.Contains(g.AngelegenheitId & "|" & g.Schluessel) AndAlso g.Nummer = r.Quelle)
                                            ' If no rule finds a source, Quelle and Regel stay
                                            ' unset and the else branch names regeln(0), the rule
                                            ' with the fewest targets, as an example.
                                            If xx.Quelle IsNot Nothing Then
                                                xx.Regel = r
                                                Exit For
                                            End If
                                        Next
                                        If xx.Quelle IsNot Nothing Then
                                            ' The chosen source is reserved at once, so a later
                                            ' fee in the same pass is not offered the same one.
                                            setVorgemerkt.Add(xx.Quelle.AngelegenheitId & "|" & xx.Quelle.Schluessel)
                                            z.Hinzufuegen($"{Regelname(xx.Regel)} aus Angelegenheit {xx.Quelle.Ziffer} anrechnen", "", False, True)
                                            z.Hinzufuegen("Jetzt anrechnen", "jetzt", False, False)
                                        Else
                                            z.Hinzufuegen($"Anrechnung möglich, z. B. {Regelname(regeln(0))}", "", False, True)
                                            z.Hinzufuegen("Anrechnung erfassen", "erfassen", False, False)
                                        End If
                                    End If
                                    If bolHinweisAuf1008 Then
                                        ' A separator is added only when a deduction part already
                                        ' precedes the 1008 part.
                                        If regeln.Count > 0 Then z.Hinzufuegen("·", "", False, False)
                                        z.Hinzufuegen("Mehrere Auftraggeber?", "", False, False)
                                        z.Hinzufuegen("Erhöhung 1008", "1008", False, False)
                                    End If
                                    zeilen.Add(z)
                                End If
                            End If
                        End If
                    End If
                Next
                ' überzählige Hinweise unterdrücken, höchstens 3 anzeigen
                If zeilen.Count > 3 Then
                    ' At most three hints are shown; if the highlighted one is not among the first
                    ' three it replaces the third. Example: five hints with the fifth highlighted
                    ' show hints 1, 2 and 5.
                    Dim markierteZeile As LawHinweisbereich.Zeile = zeilen.Find(Function(x) x.Hervorgehoben)
                    Dim kürzer = zeilen.Take(3).ToList
                    ' den markierten Hinweis in jedem Fall anzeigen
                    If markierteZeile IsNot Nothing AndAlso Not kürzer.Contains(markierteZeile) Then kürzer(2) = markierteZeile
                    zeilen = kürzer
                End If
            End If
            pnlHinweise.Zeilen_setzen(zeilen)
            hoehe = pnlHinweise.Hoehe_fuer(zeilen.Count)
            ' The needed height is compared with the space the panel takes now (0 when hidden), so
            ' layout only runs when it actually changes; with height 0 the panel is hidden and its
            ' old Height kept.
            If hoehe <> If(pnlHinweise.Visible, pnlHinweise.Height, 0) Then
                If hoehe > 0 Then pnlHinweise.Height = hoehe
                pnlHinweise.Visible = (hoehe > 0)
                Berechnung_Layout()
            End If
        Finally
            bolHinweiseAktiv = False
        End Try
    End Sub

    ''' <summary>
    ''' The dismissed hint's key goes into setHinweiseAus, hiding it until Hinweise_zuruecksetzen
    ''' clears the set; the rebuild can then show another hint that the limit of three held back.
    ''' </summary>
    Private Sub pnlHinweise_Geschlossen(z As LawHinweisbereich.Zeile) Handles pnlHinweise.Geschlossen
        setHinweiseAus.Add(z.Schluessel)
        Hinweise_aktualisieren()
    End Sub

    Private Sub pnlHinweise_LinkGeklickt(z As LawHinweisbereich.Zeile, strLink As String) Handles pnlHinweise.LinkGeklickt
        Dim xx As clsHinweisBezug = TryCast(z.Bezug, clsHinweisBezug)
        ' Index is -1 when the referenced row is no longer in the grid, in which case nothing
        ' happens.
        If xx Is Nothing OrElse xx.Zeile Is Nothing Then Exit Sub
        Dim idx As Integer = xx.Zeile.Index
        If idx >= 0 Then
            Position_markieren(idx)
            Select Case strLink
                Case "1008"
                    Positionsfenster_oeffnen(idx, "Erhoehung")
                Case "erfassen"
                    Anrechnung_aus_Hinweis(xx.Zeile, Nothing)
                Case "jetzt"
                    ' The "jetzt" link only exists when a source was found, so Quelle and Regel
                    ' are set here. The preset takes the source's RVG value if positive, else the
                    ' current intRVG, and caps the source value at the fee's own value when the
                    ' row text gives a positive one. Example: source value 5000 and fee value 3000
                    ' give 3000.
                    Dim satz As Double, wert As Double
                    Positionstext_lesen(Me(idx), satz, wert)
                    Dim anrechnung = xx.Quelle
                    Dim vorgabe As New clsAnrechnungseingabe With {.Regel = xx.Regel, .QuellVersion = If(anrechnung.RVG > 0, anrechnung.RVG, intRVG), .RechnungsVersion = intRVG, .Satz = anrechnung.Satz, .Wert = If(wert > 0, Math.Min(anrechnung.Wert, CDec(wert)), anrechnung.Wert), .Betrag = anrechnung.Betrag, .QuelleAngelegenheit = anrechnung.AngelegenheitId, .QuelleGebuehr = anrechnung.Schluessel}
                    Anrechnung_aus_Hinweis(xx.Zeile, vorgabe)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' A Nothing preset opens the deduction input empty; completing a deduction also completes
    ''' guide step 3.
    ''' </summary>
    Private Sub Anrechnung_aus_Hinweis(objZeile As DataGridViewRow, vorgabe As clsAnrechnungseingabe)
        Dim intZeile As Integer = objZeile.Index
        If intZeile >= 0 Then
            Einsteiger_Schritt3_erledigt()
            ' A Nothing result means no deduction was entered. The index is then re-read from the
            ' row object because the row can have moved or left the grid.
            Dim x As Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis) = Anrechnung_erfassen(intZeile, vorgabe, 0D)
            If x IsNot Nothing AndAlso objZeile.Index >= 0 Then
                Dim eigeneAnrechnungen = Anrechnungen_der_Zeile(objZeile.Index)
                ' Deductions are kept in the row's Tag; the list is created and attached on the
                ' first deduction.
                If eigeneAnrechnungen Is Nothing Then eigeneAnrechnungen = New List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)) : objZeile.Tag = eigeneAnrechnungen
                eigeneAnrechnungen.Add(x)
                Neu_Rechnen()
                ' Recalculation can shift rows, so the row's current index is marked.
                If objZeile.Index >= 0 Then Position_markieren(objZeile.Index)
            End If
        End If
    End Sub

#Region "Einsteiger in den Strafrec. Vergütungsrechner"

    ''' <summary>
    ''' Reloads the guide setting and resets all session progress, including a session-wide close,
    ''' then redraws the cards.
    ''' </summary>
    Friend Sub Einsteiger_neu_einlesen()
        bolEinsteigerAn = Einsteiger.An
        bolEinsteigerSitzungAus = False
        bolEinsteigerListeGewaehlt = False
        bolEinsteigerBegonnen = False
        bolEinsteigerDurchgangFertig = False
        Einsteiger_aktualisieren()
    End Sub

    ' Ergibt die momentane Schritt-Nummer auf Basis der Programm-Einstellungen, des Sitzungszustandes und des Zustandes der Rechnung
    Private Function Einsteiger_Schritt() As Integer
        ' 0 means no card is active: the guide is off, closed for this session, or the pass is
        ' done.
        If Not bolEinsteigerAn OrElse bolEinsteigerSitzungAus OrElse bolEinsteigerDurchgangFertig Then Return 0
        If Not ts_Rechnung.Enabled OrElse Not tvTreeView.Visible Then Return 0      ' Es ist kein Angelegenheitswechsel möglich in der Rechnungsansicht oder während eines Abgleichs
        ' A fresh invoice (no fees, at most one matter, no fee agreement) is in step 1, or step 2
        ' once the list was chosen.
        If intGebuehrenAnzahl = 0 AndAlso lstAngelegenheiten.Count <= 1 AndAlso Not Verguetungsvereinbarung_vorhanden() Then Return If(bolEinsteigerListeGewaehlt, 2, 1)
        ' Step 3 follows only if the guide started with step 1 or 2 in this session; opening a
        ' file that already has fees shows no step.
        Return If(bolEinsteigerBegonnen, 3, 0)
    End Function

    ' aktuellen Schritt erledigen, wenn er als Rechnung stattfindet
    Private Sub Einsteiger_Schritt3_erledigt()
        ' Only step 3 can be completed here; in any other step the call does nothing.
        If Einsteiger_Schritt() <> 3 Then Exit Sub
        bolEinsteigerDurchgangFertig = True
        Einsteiger_aktualisieren()
        ' When Durchgang_zaehlen returns true, the question about ending the guide is posted via
        ' BeginInvoke so it appears after the current handler or dialog has finished.
        If Einsteiger.Durchgang_zaehlen("RVG") Then
            Me.BeginInvoke(New MethodInvoker(Sub()
                                                 ' fragen, ob Einsteigermodus beendet werden soll
                                                 If Einsteiger.Nach_Durchgaengen_fragen(EINSTEIGER_TITEL) Then bolEinsteigerAn = False
                                             End Sub))
        End If
    End Sub

    ' Position eines Steuerelementes im Grundfenster
    Private Function Im_Fenster(ctrl As Control) As Rectangle
        ' Converts the control's client area through screen coordinates into this form's client
        ' coordinates, so controls inside nested containers can be compared with the cards placed
        ' on the form.
        Return Me.RectangleToClient(ctrl.RectangleToScreen(ctrl.ClientRectangle))
    End Function

    ' Einsteiger aktualisieren, Position und Sichtbarkeit setzen
    Private Sub Einsteiger_aktualisieren()
        If Not bolDesignAngewendet Then Exit Sub
        Dim intSchritt As Integer = Einsteiger_Schritt()
        ' Showing step 1 or 2 marks the guide as begun, which later allows step 3.
        If intSchritt = 1 OrElse intSchritt = 2 Then bolEinsteigerBegonnen = True
        ' With two or more fees step 3 counts as done; completion is deferred because
        ' Einsteiger_Schritt3_erledigt calls this method again, and all step cards are hidden in
        ' this pass.
        If intSchritt = 3 AndAlso intGebuehrenAnzahl >= 2 Then Me.BeginInvoke(New MethodInvoker(AddressOf Einsteiger_Schritt3_erledigt)) : intSchritt = 0

        Dim b As Integer = Px(10)           ' Rahmen
        ' Schritt 0: Muster der Gebührentabelle anzeigen
        Dim bolInMusterAnzeigen As Boolean = (intSchritt = 1 OrElse intSchritt = 2) AndAlso ToolStripDropDownMuster.Visible
        ' The pattern card is shown in steps 1 and 2 while the pattern dropdown is visible, placed
        ' just below the dropdown with its left edge held at 0 or more.
        If bolInMusterAnzeigen Then
            Dim mc As Rectangle = Me.RectangleToClient(ToolStripMain.RectangleToScreen(ToolStripDropDownMuster.Bounds))
            karteMuster.Anpassen(Px(420))
            karteMuster.PfeilVersatz = Px(28)
            ' Subtracting the arrow offset Px(28) from the dropdown's centre puts the arrow tip
            ' under the centre of the dropdown.
            karteMuster.Location = New Point(Math.Max(0, mc.Left + mc.Width \ 2 - Px(28)), mc.Bottom + Px(2))
        End If
        karteMuster.Visible = bolInMusterAnzeigen

        ' Schritt 1: Angelegenheit wählen
        If intSchritt = 1 Then
            ' in den Treeview zeigen
            Dim tr As Rectangle = Im_Fenster(tvTreeView)
            ' Ermitteln, wie weit der tvTree herunter gescrollt ist: unterster sichtbarer Knoten
            Dim y0 As Integer = 0
            ' Finds the bottom of the lowest visible node; the loop stops after the first node
            ' whose top lies below the tree's client area.
            Dim knoten As TreeNode = tvTreeView.TopNode
            Do Until knoten Is Nothing
                y0 = Math.Max(y0, knoten.Bounds.Bottom)
                If knoten.Bounds.Top > tvTreeView.ClientSize.Height Then Exit Do
                knoten = knoten.NextVisibleNode
            Loop

            karteSchritt1.Aktiv = True
            karteSchritt1.BeendenAnzeigen = True
            karteSchritt1.Pfeil = LawSchrittkarte.Pfeilrichtung.Oben
            karteSchritt1.Anpassen(tr.Width - 2 * b)
            Dim y As Integer = tr.Top + y0 + Px(8)
            ' The card goes below the last node if it fits inside the tree with a border;
            ' otherwise it moves onto the selection list with a left-pointing arrow.
            If y + karteSchritt1.Height <= tr.Bottom - b Then
                karteSchritt1.PfeilVersatz = Px(34)
                karteSchritt1.Location = New Point(tr.Left + b, y)
            Else
                ' in das oberste Viertel der Auswahl-Liste schreiben
                Dim ta As Rectangle = Im_Fenster(lvAuswahl2)
                karteSchritt1.Pfeil = LawSchrittkarte.Pfeilrichtung.Links
                karteSchritt1.Anpassen(Px(340))
                karteSchritt1.PfeilVersatz = Px(30)
                ' x is the larger of just right of the tree and just inside the list; y is the
                ' larger of the tree's top and the list's top plus the border.
                karteSchritt1.Location = New Point(Math.Max(tr.Right + Px(4), ta.Left + Px(8)), Math.Max(tr.Top, ta.Top + b))
            End If
        End If
        karteSchritt1.Visible = intSchritt = 1

        ' Wenn das Fenster Schritt 1 aufzeichnet, den eingeführten normalen Hinweis ausblenden
        If intSchritt = 1 Then
            ' The normal hint label is hidden during step 1 and the flag remembers that the guide
            ' hid it.
            If lblHinweis.Visible Then lblHinweis.Visible = False : bolHinweisDurchEinsteiger = True
        ElseIf bolHinweisDurchEinsteiger Then
            bolHinweisDurchEinsteiger = False
            ' nur wieder sichtbar machen, wenn der Einsteiger nichts blockiert
            If intGebuehrenAnzahl = 0 AndAlso lvAuswahl2.Items.Count = 0 Then lblHinweis.Visible = True
        End If

        ' Schritt 2: Positionen anlegen
        Dim schritt2Visible As Boolean = (intSchritt = 1 OrElse intSchritt = 2) AndAlso lvAuswahl2.Visible AndAlso Not SplitContainerBerechnung.Panel1Collapsed
        ' The step 2 card also appears in step 1, inactive and without description, as a preview;
        ' the original description is saved the first time so it can be restored in step 2.
        If schritt2Visible Then
            Dim sr As Rectangle = Im_Fenster(lvAuswahl2)
            karteSchritt2.Aktiv = (intSchritt = 2)
            karteSchritt2.BeendenAnzeigen = (intSchritt = 2)
            karteSchritt2.Pfeil = LawSchrittkarte.Pfeilrichtung.Keine
            If strBeschreibungSchritt2 Is Nothing Then strBeschreibungSchritt2 = karteSchritt2.Beschreibung
            karteSchritt2.Beschreibung = If(intSchritt = 2, strBeschreibungSchritt2, "")
            karteSchritt2.Anpassen(Math.Min(Px(400), sr.Width \ 2))
            Dim w As Integer = karteSchritt2.Width, h As Integer = karteSchritt2.Height
            ' Candidate positions are tried in order; the first that lies vertically within the
            ' list and overlaps nothing in verdeckter is used; horizontal fit is not checked.
            Dim versuchteLagen As New List(Of Point)
            If intSchritt = 2 Then
                ' Box setzen: direkt über Unterknoten-Liste, weil dort meistens frei
                versuchteLagen.Add(New Point(sr.Right - w - Px(26), sr.Top + b))
            Else
                ' Box setzen: unter TreeView neben der Einsteiger-Box 1, wenn sichtbar
                If karteSchritt1.Visible AndAlso karteSchritt1.Bounds.IntersectsWith(sr) Then versuchteLagen.Add(New Point(karteSchritt1.Left + Px(10), karteSchritt1.Bottom + Px(8)))
                ' Unten links über Unterknoten-Liste
                versuchteLagen.Add(New Point(sr.Left + Px(16), sr.Bottom - h - b))
                ' Rechts unten über Vor/Zurück-Knöpfe und PgDown-Button
                versuchteLagen.Add(New Point(sr.Right - w - Px(26), sr.Bottom - h - b))
                ' Als letzte Möglichkeit oben links über die Liste legen
                versuchteLagen.Add(New Point(sr.Left + Px(16), sr.Top + b))
            End If
            ' Erste Lage wählen, die passt und nicht überzeichnet
            Dim verdeckter As New List(Of Rectangle)
            If PicBoxLogo.Visible Then verdeckter.Add(Im_Fenster(PicBoxLogo))
            If lblHinweis.Visible Then verdeckter.Add(Im_Fenster(lblHinweis))
            If karteMuster.Visible Then verdeckter.Add(karteMuster.Bounds)
            ' The step 1 card is grown by Px(4) on every side so the step 2 card keeps a gap from
            ' it.
            If karteSchritt1.Visible Then verdeckter.Add(Rectangle.Inflate(karteSchritt1.Bounds, Px(4), Px(4)))
            schritt2Visible = False
            For Each v In versuchteLagen
                Dim bx As New Rectangle(v, New Size(w, h))
                If bx.Top >= sr.Top AndAlso bx.Bottom <= sr.Bottom AndAlso Not verdeckter.Exists(Function(r) r.IntersectsWith(bx)) Then
                    karteSchritt2.Location = v
                    schritt2Visible = True
                    Exit For
                End If
            Next
            ' Wenn keine Alternative existiert: die erste Lage nehmen
            If Not schritt2Visible AndAlso intSchritt = 2 Then
                ' In step 2 the card is always shown, in the first position, moved below the
                ' pattern card if they overlap; in step 1 it simply stays hidden when nothing
                ' fits.
                karteSchritt2.Location = versuchteLagen(0)
                If karteMuster.Visible Then If karteMuster.Bounds.IntersectsWith(karteSchritt2.Bounds) Then karteSchritt2.Top = karteMuster.Bounds.Bottom + Px(6)
                schritt2Visible = True
            End If
        End If
        karteSchritt2.Visible = schritt2Visible

        ' Schritt 3: Anrechnung bzw. Eingabe
        Dim schritt3Visible As Boolean = intSchritt >= 1 AndAlso PanelBerechnung.Visible
        If schritt3Visible Then
            Dim br As Rectangle = Im_Fenster(PanelBerechnung), nr As Rectangle = Im_Fenster(dgvGebuehren)
            karteSchritt3.Aktiv = (intSchritt = 3)
            karteSchritt3.BeendenAnzeigen = (intSchritt = 3)
            karteSchritt3.Pfeil = LawSchrittkarte.Pfeilrichtung.Oben
            karteSchritt3.Anpassen(Math.Min(Px(460), br.Width - Px(60)))
            karteSchritt3.PfeilVersatz = Px(40)
            ' Placed below the fee grid, but raised to end Px(6) above the panel bottom, and never
            ' above the panel top. Example: grid bottom 500 and panel bottom 520 with card height
            ' 100 give y = min(504, 414) = 414.
            Dim y As Integer = Math.Min(nr.Bottom + Px(4), br.Bottom - karteSchritt3.Height - Px(6))
            karteSchritt3.Location = New Point(nr.Left + Px(20), Math.Max(br.Top, y))
        End If
        karteSchritt3.Visible = schritt3Visible

        ' Vordergrund machen und malen
        For Each k In {karteMuster, karteSchritt1, karteSchritt2, karteSchritt3}
            ' Visible cards are brought in front of the controls they point at and repainted.
            If k.Visible Then k.BringToFront() : k.Invalidate()
        Next
    End Sub

    ''' <summary>
    ''' Closing a card hides the guide for this session only; the setting is unchanged.
    ''' </summary>
    Private Sub Einsteigerkarte_Schliessen(sender As Object, e As EventArgs) Handles karteSchritt1.Schliessen, karteSchritt2.Schliessen, karteSchritt3.Schliessen, karteMuster.Schliessen
        bolEinsteigerSitzungAus = True
        Einsteiger_aktualisieren()
    End Sub
    Private Sub Einsteigerkarte_Beenden(sender As Object, e As EventArgs) Handles karteSchritt1.Beenden, karteSchritt2.Beenden, karteSchritt3.Beenden, karteMuster.Beenden
        ' Ending needs confirmation and turns the guide off; either way the cards are refreshed.
        If Einsteiger.Beenden_bestaetigen(EINSTEIGER_TITEL) Then bolEinsteigerAn = False
        Einsteiger_aktualisieren()
    End Sub

    Private Sub karteMuster_MouseClick(sender As Object, e As MouseEventArgs) Handles karteMuster.MouseClick
        If e.Button = MouseButtons.Left Then ToolStripDropDownMuster.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Expanding or collapsing changes the lowest visible node, on which the step 1 card's position
    ''' depends.
    ''' </summary>
    Private Sub tvTreeView_Ansicht_geaendert(sender As Object, e As TreeViewEventArgs) Handles tvTreeView.AfterCollapse, tvTreeView.AfterExpand
        Einsteiger_aktualisieren()
    End Sub

    Private Sub Einsteiger_beim_Start(sender As Object, e As EventArgs) Handles Me.Shown
        ' Mono raises Shown also for a form that Load has already closed (licence check, missing system files).
        If Not IsHandleCreated Then Return
        ' With no window title yet, the current file is recorded with an empty name.
        If strFenstertitel = "" Then Aktuelle_Datei_merken("")
        ' Posted so both builds run after the Shown handler finishes and the first layout is done.
        Me.BeginInvoke(New MethodInvoker(Sub()
                                             Hinweise_aktualisieren()
                                             Einsteiger_aktualisieren()
                                         End Sub))
    End Sub

#End Region ' Einsteiger in den Strafrec. Vergütungsrechner

#Region "Kontextmenü"

    ' Position markieren, wenn untere Datagridview rechts angeklickt wurde
    Private Sub dgvGebuehren_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvGebuehren.CellMouseDown
        ' VB's Not binds before Or here: the handler exits unless the right button was pressed on
        ' a data row; the header row has index -1.
        If Not e.Button = MouseButtons.Right Or e.RowIndex < 0 Then Exit Sub
        If dgvGebuehren.IsCurrentCellInEditMode Then dgvGebuehren.EndEdit()
        Position_markieren(e.RowIndex)
    End Sub

    Private Sub dgvGebuehren_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvGebuehren.CellDoubleClick
        ' Only a double click on column 1 of a data row opens the position window.
        If e.RowIndex < 0 Or Not e.ColumnIndex = 1 Then Return
        Positionsfenster_oeffnen(e.RowIndex, "")
    End Sub

    Private Sub ts_Rechnung_Auftraggeber_Click(sender As Object, e As EventArgs) Handles ts_Rechnung_Auftraggeber.Click, cmsAuftraggeber.Click
        Positionsfenster_oeffnen(MarkiertePosition(), "Erhoehung")
    End Sub

    Private Sub ts_Rechnung_Anrechnung_Click(sender As Object, e As EventArgs) Handles ts_Rechnung_Anrechnung.Click, cmsAnrechnung.Click
        Positionsfenster_oeffnen(MarkiertePosition(), "Anrechnung")
    End Sub

    ' Menü Berechnung / Position
    Private Sub Positionsfenster_oeffnen(intAnzahl As Integer, Optional strBereich As String = "")
        ' Every caller's index, including -1 from MarkiertePosition, is checked against the grid
        ' before any row is read.
        If intAnzahl < 0 Or intAnzahl >= dgvGebuehren.Rows.Count Then
            MsgBox("Bitte markieren Sie zunächst eine Gebühr in der Rechnung.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr bearbeiten")
            Exit Sub
        End If
        If dgvGebuehren.IsCurrentCellInEditMode Then dgvGebuehren.EndEdit()
        ' A sub-row of a fee maps to its base row, so the dialog always edits the whole fee.
        intAnzahl = Grundzeile(intAnzahl)   ' wenn Teil einer VV-Gebühr vorhanden
        ' Werte für Formular an Klasse Position übergeben und Formular anzeigen
        Dim row As DataGridViewRow = dgvGebuehren.Rows(intAnzahl)
        Dim txt As String = Me(intAnzahl)
        Dim bolIstBeratungshilfe As Boolean = Ist_Beratungsverguetung(txt)
        Dim dblSatz As Double, dblBasiswert As Double
        Dim bolLesbarerText As Boolean = Positionstext_lesen(txt, dblSatz, dblBasiswert)
        ' Editability of value, rate and amount in the dialog mirrors the ReadOnly state of grid
        ' cells 2, 3 and 4.
        Using frmPos As New frmPosition(CStr(row.Cells(1).Value), Rahmen_beschreiben(intAnzahl), CStr(row.Cells(2).Value), Not row.Cells(2).ReadOnly, CStr(row.Cells(3).Value), Not row.Cells(3).ReadOnly, bolIstBeratungshilfe, PosBetrag(intAnzahl), Not row.Cells(4).ReadOnly)
            ' The callbacks capture intZeile, so the dialog computes increases and deductions
            ' against this fee.
            Dim intZeile As Integer = intAnzahl
            ' Erhöhungen der Auftraggeberzahl
            frmPos.Erhoehung_einrichten(Erhoehungsfaehig(txt), bolLesbarerText, Erhoehungen_lesen(intZeile), Function(intAuftraggeber As Integer, dblWert As Double) Erhoehung_berechnen(intZeile, intAuftraggeber, dblWert))
            ' Anrechnungen auf die Gebühr
            Dim strHinweis As String = "Anrechnungen erscheinen als Minuszeilen unter der Gebühr."
            Dim bolAnrechnung As Boolean = True
            Dim anr = Anrechnungen_der_Zeile(intZeile)
            ' Deductions are off for PKH and assigned defence; with no rules they are off only if
            ' the fee also has none, so existing deductions stay editable.
            If bolPKH OrElse bolPflichtverteidiger Then
                bolAnrechnung = False
                strHinweis = "Bei PKH und Pflichtverteidigung keine Anrechnung (§§ 55, 58 RVG)."
            ElseIf Anrechnungsregeln_fuer(intZeile).Count = 0 Then        ' keine Regeln und keine vorhandenen Anrechnungen → keine Anrechnung

                If anr Is Nothing OrElse anr.Count = 0 Then
                    bolAnrechnung = False
                    strHinweis = "Auf diese Gebühr wird nach dem RVG nichts angerechnet."
                End If
            End If
            frmPos.Anrechnung_einrichten(bolAnrechnung, strHinweis, Anrechnungen_der_Zeile(intZeile), Function(ein As clsAnrechnungseingabe, decAbzug As Decimal) Anrechnung_erfassen(intZeile, ein, decAbzug))
            frmPos.Startbereich = strBereich       ' Sprung in den angegebenen Fensterbereich
            ' Opening the position window counts as completing guide step 3.
            Einsteiger_Schritt3_erledigt()
            ' On cancel nothing is applied and the row is not marked again.
            If frmPos.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Return
            ' die Änderungen an die Gebührenzeile weitergeben und neu berechnen.
            If frmPos.WertGeaendert Then Wert_manuell_geaendert(intAnzahl, frmPos.Wert)

            If frmPos.SatzGeaendert Then Satz_manuell_geaendert(intAnzahl, frmPos.Satz)

            ' A typed amount is applied only if value and rate are unchanged, since those changes
            ' recalculate the amount. The "€" sign is stripped and the text parsed with CDbl
            ' before it is stored formatted.
            If frmPos.BetragGeaendert And Not frmPos.WertGeaendert And Not frmPos.SatzGeaendert Then
                PosBetrag(intAnzahl) = Format(CDbl(frmPos.Betrag.Replace("€", "").Trim), "#,##0.00 €")
                ' Eingegebenen Betrag als manuell geändert eintragen
                Betrag_manuell_geaendert(intAnzahl)
            End If

            If frmPos.ErhoehungenGeaendert Then Erhoehungen_setzen(intAnzahl, frmPos.Erhoehungen)

            If frmPos.AnrechnungenGeaendert Then
                ' The dialog's deductions are copied into a new list in the row's Tag before
                ' recalculating.
                dgvGebuehren.Rows(intAnzahl).Tag = New List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis))(frmPos.Anrechnungen)
                Neu_Rechnen()
            End If
        End Using
        Position_markieren(intAnzahl)
    End Sub

#End Region

    ''' <summary>
    ''' A fee is increasable if its name is found in the fee table and column 7 of that entry holds
    ''' "1008"; a name not found (-1) gives False.
    ''' </summary>
    Private Function Erhoehungsfaehig(strText As String) As Boolean
        Dim GebuehrenZeile As Integer = Gebuehrenzeile_suchen(Gebuehrenname(strText))
        Return GebuehrenZeile >= 0 AndAlso CStr(objNeuGebuehren(GebuehrenZeile, 7)) = "1008"
    End Function

End Class
