Imports System.IO

Partial Public Class frmStrafkosten
    Inherits Form

    ''' <summary>
    ''' Die zur angegebenen Zeile gehörige Grundzeile auch bei mehreren Erhöhungen folgend
    ''' </summary>
    ''' <param name="intZeile"></param>
    ''' <returns></returns>
    Private Function Grundzeile(ByVal intZeile As Integer) As Integer

        If Ist_Anrechnungszeile(intZeile) Then
            ' A crediting row knows its base row directly. A removed base row reports Index
            ' -1, and then the upward walk is used.
            Dim intGrundzeile = DirectCast(dgvGebuehren.Rows(intZeile).Tag, clsAnrechnungszeile).Basis.Index
            If intGrundzeile >= 0 Then Return intGrundzeile
        End If

        ' Steps up past increase rows. Row 0 is returned even if it is an increase, so callers
        ' may get back the row they passed in.
        While intZeile > 0 AndAlso Ist_Erhoehung(Me(intZeile))
            intZeile -= 1
        End While
        Return intZeile
    End Function

    ''' <summary>
    ''' Die Anzahl der weiteren Auftraggeber für die angegebene Grundzeile ermitteln
    ''' </summary>
    ''' <param name="intGrund">Die Zeile mit der Grundposition</param>
    ''' <returns></returns>
    Private Function Erhoehungszeilen_zaehlen(ByVal intGrund As Integer) As Integer
        Dim intWeitere = 0
        ' Bounded by both the fee count and the grid rows, so counting never runs past the fee
        ' lines.
        While intGrund + intWeitere + 1 < Math.Min(intGebuehrenAnzahl, dgvGebuehren.Rows.Count) AndAlso
              Ist_Erhoehung(Me(intGrund + intWeitere + 1))
            intWeitere += 1
        End While
        Return intWeitere
    End Function

    ''' <summary>
    ''' Liest die Erhöhungen der angegebenen Grundzeile.
    ''' </summary>
    ''' <param name="intGrund">Die Zeile mit der Grundposition.</param>
    ''' <returns>Aus Anzahl weitere Auftraggeber und Teilwert oder 0 für Anteile.</returns>
    Private Function Erhoehungen_lesen(ByVal intGrund As Integer) As List(Of KeyValuePair(Of Integer, Double))
        Dim liste = New List(Of KeyValuePair(Of Integer, Double))
        For intZeile = intGrund + 1 To intGrund + Erhoehungszeilen_zaehlen(intGrund)
            liste.Add(New KeyValuePair(Of Integer, Double)(Anzahl_lesen(Me(intZeile)),
                                                           Teilwert_lesen(Me(intZeile))))
        Next
        Return liste
    End Function

    ''' <summary>
    ''' Berechnet den Erhöhungsbetrag der Angabe zufolge
    ''' </summary>
    ''' <param name="intGrund">Die Zeile mit der Grundposition.</param>
    ''' <param name="intWeitere">Die Anzahl der weiteren Auftraggeber.</param>
    ''' <param name="dblTeilwert">Der Teilwert oder 0 für Anteile.</param>
    ''' <returns></returns>
    Private Function Erhoehung_berechnen(ByVal intGrund As Integer, ByVal intWeitere As Integer,
                                         ByVal dblTeilwert As Double) As Double
        If dblTeilwert > 0 Then
            ' Value-based increase: the result is read from dblWertGebuehr, which this call
            ' sets, so the two lines must stay in this order.
            Satzgebuehr_ermitteln("VV 1008 Erhöhung mehrere Auftraggeber", dblTeilwert,
                                  Satz(intWeitere))
            Return dblWertGebuehr
        End If
        ' Share-based increase follows the base amount. A non-numeric base amount gives 0.
        If Not IsNumeric(PosBetrag(intGrund)) Then Return 0
        Return Erhoehung1008Betrag(CDec(CDbl(PosBetrag(intGrund))), intWeitere)
    End Function

    ''' <summary>
    ''' Setzt die Erhöhungen am Ende der angegebenen Grundzeile ein.
    ''' </summary>
    ''' <param name="intGrund">Die Zeile mit der Grundposition.</param>
    ''' <param name="liste">Die Angaben zu den Erhöhungen.</param>
    Private Sub Erhoehungen_setzen(ByVal intGrund As Integer, ByVal liste As List(Of KeyValuePair(Of Integer, Double)))

        ' Zuerst alle bisherigen Erhöhungszeilen entfernen
        Dim intWeitere = Erhoehungszeilen_zaehlen(intGrund)
        For intN = 1 To intWeitere
            ' Always removes the row right below the base, since each removal moves the next
            ' increase up to that place.
            dgvGebuehren.Rows.RemoveAt(intGrund + 1)
            intGebuehrenAnzahl -= 1
        Next

        ' Jetzt alle neuen Erhöhungszeilen durchlaufen
        Dim intZeile = intGrund + 1
        For Each poskv In liste

            ' Die notwendigen Angaben ermitteln
            Dim dblBetrag = Erhoehung_berechnen(intGrund, poskv.Key, poskv.Value)
            Dim strText As String
            If poskv.Value > 0 Then
                strText = Text_Wert(poskv.Key, poskv.Value)
            Else
                strText = Text_Anteil(poskv.Key)
            End If

            ' Erhoehung einfuegen
            Zeile_einfuegen(intZeile, strText, Format(dblBetrag, "#,##0.00 €"))
            intZeile += 1
        Next poskv

        Position_anpassen(20)
        Neu_Rechnen()
    End Sub

    ''' <summary>
    ''' Gleicht alle Erhöhungszeilen an die Gebühren der Grundposition ab.
    ''' </summary>
    Private Sub Erhoehungen_abgleichen()

        ' Die gesamten Positionszeilen durchlaufen
        For intZeile = 0 To intGebuehrenAnzahl - 1

            ' Nur Erhöhungen ohne Wertangabe abgleichen
            Dim strText = Me(intZeile)
            ' Only share-based increases depend on the base amount. Value-based ones keep
            ' their own amount.
            If Not Ist_Erhoehung(strText) OrElse Ist_Wertzeile(strText) Then Continue For

            ' Erhoehung und weitere Auftraggeber ermitteln
            Dim intGrund = Grundzeile(intZeile)

            ' Erhöhungsbetrag berechnen
            Dim intWeitere = Anzahl_lesen(strText)
            Dim dblBetrag = 0.0
            ' When no base row exists above, the increase gets 0.
            If intGrund <> intZeile Then
                dblBetrag = Erhoehung_berechnen(intGrund, intWeitere, 0.0)
            End If

            ' Prüfen, ob die Beträge abgeglichen werden müssen
            Dim strBetrag = Format(dblBetrag, "#,##0.00 €")
            ' Writes only when the text differs, so unchanged rows are left untouched.
            If PosBetrag(intZeile) = strBetrag Then Continue For
            PosBetrag(intZeile) = strBetrag
        Next
    End Sub

#Region "Anrechnung"

    ''' <summary>
    ''' Die Anrechnungsregeln des Systems laden
    ''' </summary>
    ''' <returns>Die Regeln oder Nothing, wenn keine Datei hinterlegt ist</returns>
    Private Function Anrechnungsregeln() As clsAnrechnungsregeln
        ' The rules file is set per RVG version. An empty setting means no rules, and callers
        ' then get empty lists.
        Dim strDatei As String = (New clsGrundeinstellungen)("RVG_" & intRVG & "\anrechnung.txt")
        If strDatei = "" Then Return Nothing
        Return clsAnrechnungsregeln.Laden(strDatei)
    End Function

    ''' <summary>
    ''' Die Anrechnungsregeln für die angegebene Zeile ermitteln
    ''' </summary>
    ''' <param name="intZeile">Die Zeile mit der Gebühr</param>
    ''' <returns>Die anwendbaren Regeln</returns>
    Private Function Anrechnungsregeln_fuer(ByVal intZeile As Integer) As List(Of clsAnrechnungsregel)
        Dim listeLeer = New List(Of clsAnrechnungsregel)
        If intZeile < 0 OrElse intZeile >= intGebuehrenAnzahl OrElse intZeile >= dgvGebuehren.Rows.Count Then Return listeLeer

        ' Erhöhungen haben keine eigenen Regeln
        Dim strText = Me(intZeile)
        If Ist_Erhoehung(strText) Then Return listeLeer

        ' Nummer des Vergütungsverzeichnisses ermitteln
        Dim strVV = VV_Nummer(strText)
        If strVV = "" Then Return listeLeer

        ' Regeln laden und auf bekannte Regeln beschränken
        Dim objRegeln = Anrechnungsregeln()
        If objRegeln Is Nothing Then Return listeLeer
        ' Special rules are kept only when they are a known special rule. All other kinds
        ' always pass.
        Return objRegeln.RegelnFuer(strVV, True).FindAll(Function(r) r.Art <> Anrechnungsart.Spezial OrElse Ist_bekannte_Sonderregel(r))
    End Function

    ''' <summary>
    ''' Anpassen der Schaltfläche für die Anrechnung.
    ''' </summary>
    Private Sub Anrechnung_Hinweis_aktualisieren()
        ' Anzahl der Anrechnungsregeln für die markierte Position ermitteln.
        Dim gesamtAnrechnung = Anrechnungsregeln_fuer(MarkiertePosition()).FindAll(Function(r) r.GesamtTeil = 0).Count
        ' Counts only single credits (GesamtTeil = 0). With PKH or court-appointed defence the
        ' button is never highlighted.
        Dim bAnrechenbar = gesamtAnrechnung > 0 AndAlso Not bolPKH AndAlso Not bolPflichtverteidiger

        ' The count picks the plural form, e.g. "1 Anrechnungsregel" but "2
        ' Anrechnungsregeln".
        ts_Rechnung_Anrechnung.ToolTipText = If(
            bAnrechenbar,
            $"{gesamtAnrechnung} Anrechnungsregel{If(gesamtAnrechnung = 1, "", "n")} für die markierte Gebühr – Anrechnungen erfassen oder ändern",
            "Anrechnungen auf die markierte Gebühr erfassen oder ändern")

        ' Hinweis-Symbol setzen
        ts_Rechnung_Anrechnung.Font = New Font(ts_Rechnung_Anrechnung.Font, If(bAnrechenbar, FontStyle.Bold, FontStyle.Regular))
        ts_Rechnung_Anrechnung.ForeColor = If(bAnrechenbar, Farbe.Gruen, SystemColors.ControlText)
        ' Images are swapped only once the base image has been loaded.
        If bmpAnrechnung IsNot Nothing Then ts_Rechnung_Anrechnung.Image = If(bAnrechenbar, bmpAnrechnungMoeglich, bmpAnrechnung)
        ' Rechnungsleiste ggf. neu anpassen
        Rechnungsleiste_anpassen()
    End Sub

#End Region

    ''' <summary>
    ''' Passt die Breite der Schaltflächen an ihren Inhalt an.
    ''' </summary>
    Private Sub Rechnungsleiste_anpassen()

        ' Anpassung anderweitig steuern, um Endlosschleifen zu vermeiden
        If bolLeisteAnpassen OrElse Not bolDesignAngewendet Then Exit Sub
        ' Set before any label changes, because those changes can call back into this method.
        bolLeisteAnpassen = True

        ' Leiste vorerst aussetzen
        ts_Rechnung.SuspendLayout()
        Try
            ' Ursprungstexte vorhalten
            If strTextReduzieren Is Nothing Then
                ' The labels are captured once, on the first run, so later shortened texts are
                ' never taken as originals.
                strTextReduzieren = ts_Rechnung_Erniedrigen.Text
                strTextErhoehen = ts_Rechnung_Erhoehen.Text
            End If
            ' Full labels are restored first, so the width is always measured from the
            ' unshortened texts.
            ts_Rechnung_Erniedrigen.Text = strTextReduzieren
            ts_Rechnung_Erhoehen.Text = strTextErhoehen
            ts_Rechnung_Auftraggeber.Text = "&Mehrere Auftraggeber …"

            ' Benötigte Breite der vorhandenen Elemente summieren
            Dim intBreite = ts_Rechnung.Padding.Horizontal + Px(8)
            For Each tsiElement As ToolStripItem In ts_Rechnung.Items
                ' Hidden items take no room and are left out.
                If tsiElement.Available Then intBreite += (tsiElement.GetPreferredSize(Size.Empty).Width + tsiElement.Margin.Horizontal)
            Next

            ' Wurde die zur Verfügung stehende breite überschritten?
            If intBreite > ts_Rechnung.ClientSize.Width Then
                ' Breite der Labels reduzieren
                ts_Rechnung_Erniedrigen.Text = strTextReduzieren.Replace("Gebühr ", "... ")
                ts_Rechnung_Erhoehen.Text = strTextErhoehen.Replace("Gebühr ", "... ")

                ' Prüfen, ob die neuen Breiten ausreichen
                Dim intDifferenz = TextRenderer.MeasureText(strTextReduzieren + strTextErhoehen, ts_Rechnung.Font).Width -
                                   TextRenderer.MeasureText(ts_Rechnung_Erniedrigen.Text + ts_Rechnung_Erhoehen.Text, ts_Rechnung.Font).Width
                ' Only when the shortened labels still do not fit is the third label shortened
                ' too.
                If intBreite - intDifferenz > ts_Rechnung.ClientSize.Width Then
                    ' Das reicht leider noch nicht
                    ts_Rechnung_Auftraggeber.Text = "&Auftraggeber …"
                End If
            End If
        Finally
            ' Leiste wieder anzeigen
            ts_Rechnung.ResumeLayout(True)
            ' Reset in Finally so an exception cannot block later adjustments.
            bolLeisteAnpassen = False
        End Try

    End Sub

    ''' <summary>
    ''' Den Ordner des Systems ermitteln
    ''' </summary>
    ''' <returns></returns>
    Friend Function Systemordner() As String
        Dim strSystemdatenbank As String = (New clsGrundeinstellungen)("RVG_" & intRVG & "\Gebuehren.txt")
        If strSystemdatenbank = "" Then Return ""
        ' Two levels above the fee table file, e.g. "D:\A\B\gebuehren.txt" gives "D:\A".
        Return Path.GetDirectoryName(Path.GetDirectoryName(strSystemdatenbank))
    End Function

    ''' <summary>
    ''' Sums the base row and its increase rows. Non-numeric amounts are skipped.
    ''' </summary>
    Private Function Zielbetrag(intGrund As Integer) As Decimal
        Dim decResult = 0@

        ' Die Gebühr einschließlich ihrer Erhöhungen summieren
        For intZeile = intGrund To intGrund + Erhoehungszeilen_zaehlen(intGrund)
            If IsNumeric(PosBetrag(intZeile)) Then decResult += CDec(CDbl(PosBetrag(intZeile)))
        Next intZeile

        ' Ergebnis zurückgeben
        Return decResult
    End Function

    ''' <summary>
    ''' Totals per VV part. Increases count under the part of their base row, and crediting rows
    ''' are left out.
    ''' </summary>
    Private Function Gebuehrensummen() As Dictionary(Of Integer, Decimal)
        Dim dictResult = New Dictionary(Of Integer, Decimal)

        ' Alle Zeilen durchsuchen
        For intZeile = 0 To intGebuehrenAnzahl - 1

            ' Nur Beträge
            If Not IsNumeric(PosBetrag(intZeile)) OrElse Ist_Anrechnungszeile(intZeile) Then Continue For

            ' Teil der Grundzeile ermitteln
            Dim intTeil = VV_Teil(Me(Grundzeile(intZeile)))

            ' Eintrag im Dictionary anlegen und aufaddieren
            If Not dictResult.ContainsKey(intTeil) Then dictResult(intTeil) = 0@
            dictResult(intTeil) += CDec(CDbl(PosBetrag(intZeile)))
        Next intZeile

        ' Ergebnis zurückgeben
        Return dictResult
    End Function

    ''' <summary>
    ''' Anrechnungen für die Grundzeile ermitteln
    ''' </summary>
    ''' <param name="intGrund">Die Grundposition der Gebühr</param>
    ''' <returns>Die bisherigen Anrechnungen mit Regel</returns>
    Private Function Anrechnungen_der_Zeile(intGrund As Integer) As List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis))
        ' Returns Nothing for rows outside the grid and for rows whose Tag holds no crediting
        ' list, e.g. crediting rows themselves.
        If intGrund < 0 OrElse intGrund >= dgvGebuehren.Rows.Count Then Return Nothing
        Return TryCast(dgvGebuehren.Rows(intGrund).Tag, List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)))
    End Function

    ''' <summary>
    ''' Anrechnung erfassen und rechnen
    ''' </summary>
    ''' <param name="intGrund">Die Zeile mit der Grundposition</param>
    ''' <param name="objVorgabe">Die zuletzt gewählte Anrechnung</param>
    ''' <param name="decWerteAndere">Die Summe der Differenzwerte anderer Gebühren</param>
    ''' <returns></returns>
    Private Function Anrechnung_erfassen(ByVal intGrund As Integer, ByVal objVorgabe As clsAnrechnungseingabe,
                                         ByVal decWerteAndere As Decimal) _
                                         As Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)

        ' Bei Wertgebühren den Wert der Gebühr ermitteln
        Dim decWert = 0@
        Dim dblBasis, dblBetrag As Double
        ' The value stays 0 unless the position text holds a rate and a value.
        If Positionstext_lesen(Me(intGrund), dblBasis, dblBetrag) Then decWert = dblBetrag

        ' Eingabeformular konfigurieren
        Using frm As New frmAnrechnung(CStr(dgvGebuehren.Rows(intGrund).Cells(1).Value), Zielbetrag(intGrund), decWert,
                                       Anrechnungsregeln_fuer(intGrund), intRVG, Systemordner(),
                                       Gebuehrensummen(), objVorgabe, decWerteAndere, Quellen_fuer_Anrechnung())
            ' Formular anzeigen, bei Erfolg die Daten zurückgeben
            If frm.ShowDialog(Me) <> DialogResult.OK OrElse frm.Ergebnis Is Nothing Then Return Nothing
            Return Tuple.Create(frm.Eingabe, frm.Ergebnis)
        End Using
    End Function

    ''' <summary>
    ''' Prüft, ob die angegebene Zeile eine Anrechnung ist.
    ''' </summary>
    ''' <param name="intZeile">Die zu prüfende Zeile.</param>
    ''' <returns></returns>
    Friend Function Ist_Anrechnungszeile(ByVal intZeile As Integer) As Boolean
        Return intZeile >= 0 AndAlso intZeile < dgvGebuehren.Rows.Count AndAlso
               TypeOf (dgvGebuehren.Rows(intZeile).Tag) Is clsAnrechnungszeile
    End Function

    ''' <summary>
    ''' Berechnet eine Anrechnung.
    ''' </summary>
    ''' <param name="objEingabe">Die Eingabe.</param>
    ''' <param name="decZiel">Der zulässige, noch anrechnungsfähige Verbrauchsbetrag.</param>
    ''' <returns></returns>
    Private Function Anrechnung_rechnen(ByVal objEingabe As clsAnrechnungseingabe, ByVal decZiel As Decimal) _
        As clsAnrechnungsergebnis
        Try
            ' The table comes from the version stored with the input, not from the current
            ' intRVG.
            Dim objTabelle = clsGebuehrentabelle.Laden(clsGebuehrentabelle.Pfad(Systemordner(), objEingabe.QuellVersion))
            ' A used-up or negative target is passed on as 0.
            Return Anrechnung_berechnen(objEingabe, Math.Max(decZiel, 0D), objTabelle)
        Catch ex As Exception
            ' Any failure gives Nothing, and callers skip that credit.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fügt an der angegebenen Stelle eine Anrechnungszeile ein.
    ''' </summary>
    ''' <param name="intZeile">Die Zielzeile.</param>
    ''' <param name="objBasis">Die Basisposition.</param>
    ''' <param name="objEingabe">Die Angaben zur Anrechnung.</param>
    ''' <param name="objErgebnis">Die Anrechnung.</param>
    Private Sub Anrechnungszeile_einfuegen(ByVal intZeile As Integer, ByVal objBasis As DataGridViewRow,
                                           ByVal objEingabe As clsAnrechnungseingabe, ByVal objErgebnis As clsAnrechnungsergebnis)
        dgvGebuehren.Rows.Insert(intZeile, 1)
        ' The Tag is set before the texts, so the row already counts as a crediting row when
        ' its cells are written.
        dgvGebuehren.Rows(intZeile).Tag = New clsAnrechnungszeile With {.Basis = objBasis, .Eingabe = objEingabe}
        intGebuehrenAnzahl += 1
        ' Credits are shown as negative amounts.
        PosBetrag(intZeile) = Format(-CDbl(objErgebnis.Betrag), "#,##0.00 €")
        Me(intZeile) = objErgebnis.Text
    End Sub

    ''' <summary>
    ''' Gleicht die bisherigen Anrechnungen ab.
    ''' </summary>
    Private Sub Anrechnungen_abgleichen()

        ' Prozesse gegeneinander sperren
        If bolAnrechnungAbgleich Then Return
        ' Inserting and removing rows can call this method again, and the flag stops that.
        bolAnrechnungAbgleich = True
        Try

            ' Die markierte Zeile merken
            Dim rowMarkierung = dgvGebuehren.CurrentRow
            ' Crediting rows are deleted and rebuilt below, so a selected crediting row is
            ' replaced by its base row, which survives the rebuild.
            If rowMarkierung IsNot Nothing AndAlso TypeOf (rowMarkierung.Tag) Is clsAnrechnungszeile Then
                rowMarkierung = DirectCast(rowMarkierung.Tag, clsAnrechnungszeile).Basis
            End If

            ' Alle vorhandenen Anrechnungszeilen entfernen
            Dim bolEingefuegt = False
            ' Runs backwards so removing a row does not shift the indexes still to be checked.
            For intIndex = dgvGebuehren.Rows.Count - 1 To 0 Step -1
                If Ist_Anrechnungszeile(intIndex) Then
                    dgvGebuehren.Rows.RemoveAt(intIndex)
                    intGebuehrenAnzahl -= 1
                    bolEingefuegt = True
                End If
            Next intIndex

            ' Liste der Gesamtanrechnungen
            Dim liste15b = New List(Of Tuple(Of DataGridViewRow, Integer))

            ' Die Positionszeilen durchlaufen, nicht dabei eingefügte Zeilen überspringen
            Dim intZeile = 0
            ' intGebuehrenAnzahl grows with every inserted row, so the bound is read again on
            ' each pass.
            Do While intZeile < intGebuehrenAnzahl

                ' Prüfen, ob die Zeile die Grundzeile einer anrechenbaren Gebühr ist
                Dim liste = Anrechnungen_der_Zeile(intZeile)
                If liste Is Nothing OrElse liste.Count = 0 Then
                    intZeile += 1
                    Continue Do
                End If

                ' Die notwendigen Angaben ermitteln
                Dim dgvGrund = dgvGebuehren.Rows(intZeile)
                ' New crediting rows go after the last increase row of this fee.
                Dim intFolge = intZeile + Erhoehungszeilen_zaehlen(intZeile)
                ' Remaining creditable amount of this fee including its increases. Each credit
                ' lowers it, so for a 300 fee a first credit of 200 leaves at most 100 for the
                ' next.
                Dim decVerbrauch = Zielbetrag(intZeile)

                ' Bei Wertgebühren den Wert der Gebühr ermitteln
                Dim decWert = 0@
                Dim dblBasis, dblBetrag As Double
                If Positionstext_lesen(Me(intZeile), dblBasis, dblBetrag) Then decWert = dblBetrag

                ' Die Anrechnungen prüfen und über Änderungen ggf. neu rechnen
                For intAnrechnung = 0 To liste.Count - 1

                    ' Die Gesamtanrechnung des § 15b separieren
                    Dim objEingabe = liste(intAnrechnung).Item1
                    ' § 15b total credits need the sums per part of all fees, so they are held
                    ' back until every fee has its single credits.
                    If objEingabe.Regel IsNot Nothing AndAlso objEingabe.Regel.GesamtTeil > 0 Then
                        liste15b.Add(Tuple.Create(dgvGrund, intAnrechnung))
                        Continue For
                    End If

                    ' Das Verbrauchsdatum und der Wert wird an die Grundgebühr gebunden
                    Verknuepfung_uebernehmen(objEingabe)
                    Anrechnungswert_nachfuehren(objEingabe, decWert)

                    ' Anrechnung rechnen
                    Dim objResult = Anrechnung_rechnen(objEingabe, decVerbrauch)
                    ' A failed calculation keeps the previous result in the list and adds no
                    ' row.
                    If objResult Is Nothing Then Continue For

                    ' Ergebnis speichern
                    liste(intAnrechnung) = Tuple.Create(objEingabe, objResult)
                    decVerbrauch -= objResult.Betrag
                    intFolge += 1
                    Anrechnungszeile_einfuegen(intFolge, dgvGrund, objEingabe, objResult)
                    bolEingefuegt = True
                Next intAnrechnung

                ' Prüfen, ob die Gegenrechnung benötigt wird
                Dim objAbgleich As clsAbgleich15a = Nothing
                Try
                    ' A failure while loading tables or comparing counts as no comparison row.
                    objAbgleich = Abgleich_15a(liste, decWert, intRVG, Function(v) clsGebuehrentabelle.Laden(clsGebuehrentabelle.Pfad(Systemordner(), v)))
                Catch ex As Exception
                    objAbgleich = Nothing
                End Try
                If objAbgleich IsNot Nothing Then
                    intFolge += 1
                    dgvGebuehren.Rows.Insert(intFolge, 1)
                    dgvGebuehren.Rows(intFolge).Tag = New clsAnrechnungszeile With {.Basis = dgvGrund, .Eingabe = Nothing}
                    intGebuehrenAnzahl += 1
                    ' The amount stays blank when there is no positive reduction.
                    PosBetrag(intFolge) = If(objAbgleich.Minderung > 0, Format(CDbl(objAbgleich.Minderung), "#,##0.00 €"), "")
                    Me(intFolge) = objAbgleich.Text
                End If

                ' Eingefügte Zeilen überspringen
                intZeile = intFolge + 1
            Loop

            ' Gesamtanrechnungen ermitteln und einfügen
            If liste15b.Count > 0 Then
                ' Gesamtsummen je Gebühr sammeln
                Dim dictVerbrauch = Gebuehrensummen()
                ' Gesamtanrechnungen sammeln
                For Each eintrag In liste15b

                    ' Objekte ermitteln
                    Dim liste = TryCast(eintrag.Item1.Tag, List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)))
                    ' The grid row and list index are stored instead of a row number, because
                    ' row numbers change as credits are inserted.
                    Dim objEingabe = liste(eintrag.Item2).Item1
                    Dim intTeil = objEingabe.Regel.GesamtTeil

                    ' Den Verbrauch für die Gesamtanrechnung übernehmen
                    Dim decVerbrauch = If(dictVerbrauch.ContainsKey(intTeil), dictVerbrauch(intTeil), 0@)

                    ' Anrechnung hinzufügen
                    Dim objErgebnis = Anrechnung_rechnen(objEingabe, decVerbrauch)
                    If objErgebnis Is Nothing Then Continue For
                    liste(eintrag.Item2) = Tuple.Create(objEingabe, objErgebnis)

                    ' Verbrauch fortschreiben
                    If dictVerbrauch.ContainsKey(intTeil) Then dictVerbrauch(intTeil) -= objErgebnis.Betrag
                    ' Total credits are appended after all fee rows.
                    Anrechnungszeile_einfuegen(intGebuehrenAnzahl, eintrag.Item1, objEingabe, objErgebnis)
                    bolEingefuegt = True
                Next eintrag
            End If

            ' Kürzungen nach § 15 Abs. 3 RVG einfügen
            If Kuerzungen_einfuegen() Then bolEingefuegt = True

            ' Erfolgskontrolle
            If bolEingefuegt Then
                Position_anpassen(20)
                ' The remembered row object reports its new index after the insertions. Index
                ' -1 means it is gone.
                If rowMarkierung IsNot Nothing AndAlso rowMarkierung.Index >= 0 Then Position_markieren(rowMarkierung.Index)
            End If

        Finally

            ' Sperre aufheben
            bolAnrechnungAbgleich = False
        End Try
    End Sub

    ''' <summary>
    ''' Fügt Kürzungen nach § 15 Abs. 3 RVG ein.
    ''' </summary>
    ''' <returns>True, wenn mindestens eine Kürzung eingefügt wurde.</returns>
    Private Function Kuerzungen_einfuegen() As Boolean
        ' Die Positionen für die Kürzung sammeln
        Dim liste1008 = New List(Of clsKuerzungsposition)
        For intZeile = 0 To intGebuehrenAnzahl - 1

            ' Erhöhungs- und Anrechnungszeilen überspringen
            Dim strText = Me(intZeile)
            If Ist_Anrechnungszeile(intZeile) OrElse Ist_Erhoehung(strText) Then Continue For

            ' Nur Satz- und Wertgebühren
            Dim dblSatz, dblWert As Double
            ' Only positions whose text yields a rate and a positive value take part.
            If Not Positionstext_lesen(strText, dblSatz, dblWert) OrElse dblWert <= 0 Then Continue For

            ' Für § 15 Abs. 3 RVG abschmelzende Gebühr
            Dim intN = Gebuehrenzeile_suchen(Gebuehrenname(strText))
            ' Column 8 of the fee table holds the reduction kind. Empty or "NULL" means none.
            If intN < 0 OrElse objNeuGebuehren(intN, 8) Is Nothing Then Continue For
            Dim strKuerzung As String = objNeuGebuehren(intN, 8)
            strKuerzung = strKuerzung.Trim()
            If strKuerzung = "" OrElse strKuerzung.ToUpperInvariant() = "NULL" Then Continue For

            ' Erhöhung nach VV 1008 im Satz addieren und bis zum Ende dieser Gebühr den Betrag addieren.
            Dim decErhoehung As Decimal = 0
            Dim intWeitere = Erhoehungszeilen_zaehlen(intZeile)
            For intW = intZeile + 1 To intZeile + intWeitere
                ' The highest rate among value-based increases is added to the base rate.
                If Ist_Wertzeile(Me(intW)) Then decErhoehung = Math.Max(decErhoehung, CDec(Satz(Anzahl_lesen(Me(intW)))))
            Next intW
            Dim intAnrechnungen As Integer = intZeile + intWeitere
            ' Extends the range over the crediting rows directly below that belong to this
            ' base row, stopping at the first row of another base and at any § 15b total
            ' crediting, so those totals do not count toward the reduction.
            Do While intAnrechnungen + 1 < intGebuehrenAnzahl AndAlso Ist_Anrechnungszeile(intAnrechnungen + 1) AndAlso
                     DirectCast(dgvGebuehren.Rows(intAnrechnungen + 1).Tag, clsAnrechnungszeile).Basis Is dgvGebuehren.Rows(intZeile) AndAlso
                     Not Ist_Gesamtanrechnung(intAnrechnungen + 1)
                intAnrechnungen += 1
            Loop
            Dim decBetrag As Decimal = 0
            ' The amount covers the base fee, its increases and its own crediting rows.
            ' Crediting amounts are negative, so a 300 fee with a -100 credit counts as 200.
            For intB = intZeile To intAnrechnungen
                If IsNumeric(PosBetrag(intB)) Then decBetrag += CDec(CDbl(PosBetrag(intB)))
            Next intB

            ' Position einfügen
            liste1008.Add(New clsKuerzungsposition With
                          {.Gebuehrenart = strKuerzung, .Satz = CDec(dblSatz) + decErhoehung, .Wert = dblWert,
                           .Betrag = decBetrag, .Teil = VV_Teil(strText),
                           .Kennung = Tuple.Create(dgvGebuehren.Rows(intZeile), dgvGebuehren.Rows(intAnrechnungen))})
        Next intZeile

        ' Auswertung nur mit Angaben
        If liste1008.Count < 2 Then Return False

        ' Kürzungen ermitteln
        Dim listeKuerzungen As List(Of clsKuerzung)
        Try
            ' Court-appointed defence takes priority over PKH.
            Dim vg = If(bolPflichtverteidiger, Verguetungsart.Pflichtverteidiger,
                     If(bolPKH, Verguetungsart.PKH, Verguetungsart.Wahlanwalt))
            listeKuerzungen = Kuerzungen_15_3(liste1008,
                                              clsGebuehrentabelle.Laden(
                                                  clsGebuehrentabelle.Pfad(Systemordner(), intRVG)), intRVG, vg)
        Catch ex As Exception
            Return False
        End Try
        If listeKuerzungen.Count = 0 Then Return False

        Dim liste = New List(Of Tuple(Of DataGridViewRow, DataGridViewRow, clsKuerzung))
        For Each objKuerzung In listeKuerzungen

            ' Die zugehörigen Zeilen der Kürzung suchen
            Dim objLetzteKennung As Tuple(Of DataGridViewRow, DataGridViewRow) = Nothing
            For Each objPosition In objKuerzung.Positionen
                Dim objKennung = DirectCast(objPosition.Kennung, Tuple(Of DataGridViewRow, DataGridViewRow))
                ' Keeps the position whose last row lies lowest in the grid, so the reduction
                ' line appears below every fee it combines.
                If objLetzteKennung Is Nothing OrElse objKennung.Item2.Index > objLetzteKennung.Item2.Index Then
                    objLetzteKennung = objKennung
                End If
            Next objPosition

            ' Positionen merken
            liste.Add(Tuple.Create(objLetzteKennung.Item1, objLetzteKennung.Item2, objKuerzung))
        Next objKuerzung

        ' Kürzungen nach Zeile sortieren
        liste.Sort(Function(a, b) b.Item2.Index.CompareTo(a.Item2.Index))

        'Die Kürzungen einfügen
        For Each eintrag In liste
            Dim intZeile = eintrag.Item2.Index + 1
            dgvGebuehren.Rows.Insert(intZeile, 1)
            dgvGebuehren.Rows(intZeile).Tag = New clsKuerzungszeile With {.Basis = eintrag.Item1, .Eingabe = Nothing}
            intGebuehrenAnzahl += 1
            ' Reductions are shown as negative amounts and left blank when not positive.
            PosBetrag(intZeile) = If(eintrag.Item3.Kuerzung > 0, Format(-CDbl(eintrag.Item3.Kuerzung), "#,##0.00 €"), "")
            Me(intZeile) = eintrag.Item3.Text
        Next eintrag

        Return True
    End Function

    ''' <summary>
    ''' Prüft, ob die angegebene Anrechnungszeile die den Teil über 15b RVG enthält.
    ''' </summary>
    ''' <param name="intZeile">Die Zeile, die auf Gesamtanrechnung zu prüfen ist.</param>
    ''' <returns></returns>
    Private Function Ist_Gesamtanrechnung(ByVal intZeile As Integer) As Boolean
        If Not Ist_Anrechnungszeile(intZeile) Then Return False
        Dim objEingabe = DirectCast(dgvGebuehren.Rows(intZeile).Tag, clsAnrechnungszeile).Eingabe
        ' Comparison rows carry no input and never count as total crediting.
        Return (objEingabe IsNot Nothing) AndAlso (objEingabe.Regel IsNot Nothing) AndAlso (objEingabe.Regel.GesamtTeil > 0)
    End Function

End Class
