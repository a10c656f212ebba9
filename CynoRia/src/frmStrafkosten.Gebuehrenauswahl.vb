Imports System.IO
Imports System.Text.Encoding
Imports System.Text.RegularExpressions

Partial Public Class frmStrafkosten
    Inherits Form

    ' Gebührenliste konfigurieren: Gruppenkopf-Tag und Rahmengebühren-Cache; die Titelschrift wird bei Bedarf erzeugt.

    Private Sub TreeViewSonderfaellelesen(Key As String, Optional bolSplitterLassen As Boolean = False)
        'Beschreibung: In Treeview angeklickten Sonderfall verarbeiten
        Try
            ' The view is reset on every call before the branch, so no panel state carries over
            ' from the previous node.
            PanelBerechnung.Visible = True
            panelAuslagen.Visible = False
            lvAuswahl2.Enabled = True
            lvAuswahl2.Items.Clear()
            SplitContainerBerechnung.Panel1Collapsed = False
            PanelBerechnung.AutoScrollMinSize = New Size(0, (1000)) 'DPI-sicher!
            panelAuslagen.AutoScrollMinSize = New Size(0, (1000)) 'DPI-sicher!
            If Not bolSplitterLassen Then
                SplitContainerBerechnung.SplitterDistance = Px(200) 'DPI-sicher!
            End If

            Select Case Key
                Case "7 Auslagen - Anrechnungen"
                    ts_Rechnung.Enabled = False
                    panelAuslagen.Visible = True
                    frVorschuesse.Visible = False
                    frVerguetungsvereinbarung.Visible = False
                    lv_EinlesenGebuehren(Key)
                    Auswahl_Spalten_anpassen(Not bolSplitterLassen)
                Case "Vorschüsse"
                    ts_Rechnung.Enabled = False
                    Auslagen_ermitteln("Vorschüsse")
                Case "Vergütungsvereinbarung"
                    ts_Rechnung.Enabled = False
                    Auslagen_ermitteln("Vergütungsvereinbarung")
                Case Else
                    'Ansicht anpassen
                    ts_Rechnung.Enabled = True
                    ' This clears the 1000-pixel scroll height set above, which only the expense
                    ' views keep.
                    PanelBerechnung.AutoScrollMinSize = Nothing
                    lv_EinlesenGebuehren(Key)
                    Auswahl_Spalten_anpassen(Not bolSplitterLassen)
            End Select

            Hinweise_aktualisieren()
            Einsteiger_aktualisieren()
        Catch ex As Exception
            Dim strStackTrace As String = ex.StackTrace
            Dim strStack As String = ""
            ' The message keeps only the part of the stack trace from the ":Zeile " marker on,
            ' without the leading colon. For example, "…vb:Zeile 42" gives "Zeile 42". Without the
            ' marker, no location is shown.
            If strStackTrace IsNot Nothing AndAlso strStackTrace.IndexOf(":Zeile ") >= 0 Then
                strStack = strStackTrace.Substring(strStackTrace.IndexOf(":Zeile "))
                strStack = strStack.Substring(1)
            End If
            MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbNewLine & ex.Message & vbNewLine & "In " & Me.Name & " " & strStack, MsgBoxStyle.Critical, "QuanoBex RVG premium: " & Me.Name)
        End Try
    End Sub

    Private Sub lv_EinlesenGebuehren(Key As String)
        'Beschreibung: Gebühren in Auswahl ListView eintragen

        Dim objSettings As New clsGrundeinstellungen()
        Dim strNeu As String
        Dim intDateinummer As Integer

        On Error GoTo Fehlermeldung

        Dim tnNode As TreeNode
        tnNode = tvTreeView.SelectedNode

        ' Nodes with image index 0 load nothing.
        If tnNode Is Nothing OrElse tnNode.ImageIndex = 0 Then
            Exit Sub
        End If

        ' An empty setting means the file for this key is missing, so loading stops before opening
        ' any file.
        If objSettings("RVG_" & intRVG & "\" & Key & ".txt") = "" Then
            MsgBox("Die Systemdatei " & Key & ".txt wurde entfernt. Bitte korrigieren Sie dies.", MsgBoxStyle.Critical, "QuanoBex RVG premium")
            Exit Sub
        End If

        Dim GebuehrenWertgebuehren As New List(Of String)
        Dim GebuehrenRahmengebuehren As New List(Of String)

        intDateinummer = FreeFile()
        With lvAuswahl2
            .Items.Clear()

            FileOpen(intDateinummer, objSettings("RVG_" & intRVG & "\" & Key & ".txt"), OpenMode.Input)

            Do While Not EOF(intDateinummer)
                strNeu = LineInput(intDateinummer)

                ' Blank lines are dropped. Within each group the file order is kept.
                If strNeu.Trim <> "" Then
                    If Ist_Betragsrahmen_Sozialrecht(strNeu) Then
                        GebuehrenRahmengebuehren.Add(strNeu)
                    Else
                        GebuehrenWertgebuehren.Add(strNeu)
                    End If
                End If
            Loop
            FileClose(intDateinummer)

            ' Alle Gebühren des betreffenden Systems erscheinen nun auswählbar in der Liste.
            ' Im Sozialrecht nicht wertabhängig → Titel oberhalb der Rahmengebühren.
            Dim blnTitel As Boolean = (GebuehrenWertgebuehren.Count > 0) AndAlso (GebuehrenRahmengebuehren.Count > 0)
            If blnTitel Then Gruppenkopf_einfuegen("Wertgebühren")
            Gebuehren_einfuegen(GebuehrenWertgebuehren)
            If blnTitel Then Gruppenkopf_einfuegen("Sozialrecht – Betragsrahmengebühren")
            Gebuehren_einfuegen(GebuehrenRahmengebuehren)

        End With

        Exit Sub
Fehlermeldung:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbNewLine & Err.Description & "Zeile: " & Err.Erl, MsgBoxStyle.Critical, "QuanoBex RVG premium: Fehlermeldung Gebühren in ListView schreiben")

    End Sub

    Private Function Ist_Betragsrahmen_Sozialrecht(strText As String) As Boolean
        ' Beschreibung: Prüft, ob es sich um eine Rahmengebühr im Sozialrecht handelt.
        '               Geprüft werden nur Gebühren aus den Teilen 1 bis 3 VV.

        If VV_Teil(strText) < 4 Then
            ' The cache is built once per fee version. A change of intRVG rebuilds it from that
            ' version's gebuehren.txt, so switching versions never mixes entries from two files.
            If dicRahmengebuehr Is Nothing OrElse intRahmenVersion <> intRVG Then
                dicRahmengebuehr = New Dictionary(Of String, Boolean)
                intRahmenVersion = intRVG

                ' Gebührentexte einmalig einlesen (statt pro Eigenschaft je Zeile neu).
                Dim dicGebuehren As New Dictionary(Of String, String())
                Dim strSystemdatei As String = (New clsGrundeinstellungen())("RVG_" & intRVG & "\Gebuehren.txt")
                If strSystemdatei <> "" Then
                    For Each strZeile In File.ReadAllLines(strSystemdatei, UTF8)
                        Dim strF() As String = strZeile.Split(";"c)
                        ' The trimmed first field is the key, and the first occurrence wins. Lines
                        ' with fewer than three fields are skipped, so such fees are never range
                        ' fees.
                        If strF.Length > 2 AndAlso Not dicGebuehren.ContainsKey(strF(0).Trim) Then dicGebuehren(strF(0).Trim) = strF
                    Next
                End If
                ' Inhaltliche Prüfung: Gebühr ist Rahmengebühr ohne Betrag, sofern Bemessung über Gegenstandswert möglich ist (Bezug) und vorher kein Betrag angegeben ist.
                Dim regBetrag As New Regex("^\d+,\d\d$")
                ' A fee counts as a range fee only if neither field 2 nor field 3 holds an amount
                ' and field 4 is exactly "BEZUG". Amounts must have a comma and two decimals, e.g.
                ' "123,45"; "123" or "123.45" does not count as an amount.
                Dim bestimme As Func(Of String(), Boolean) = Function(f() As String)
                                                                 Dim blnBetrag As Boolean = (f.Length > 2 AndAlso (regBetrag.IsMatch(f(2).Trim) OrElse (f.Length > 3 AndAlso regBetrag.IsMatch(f(3).Trim))))
                                                                 Return blnBetrag = False AndAlso f.Length > 4 AndAlso f(4).Trim = "BEZUG"
                                                             End Function
                For Each x In dicGebuehren
                    Dim blnRahmen As Boolean = bestimme(x.Value)
                    ' A "BEZUG" entry that carries its own amount takes its result from the entry
                    ' it refers to. For example, field 1 "2300" searches for the first key
                    ' starting with "VV 2300 ". If no key matches, it stays False.
                    If blnRahmen = False AndAlso x.Value.Length > 4 AndAlso x.Value(4).Trim = "BEZUG" Then
                        Dim strBasis As String = "VV " & x.Value(1).Trim & " "
                        For Each y In dicGebuehren
                            If y.Key.StartsWith(strBasis) Then blnRahmen = bestimme(y.Value) : Exit For
                        Next
                    End If
                    dicRahmengebuehr(x.Key) = blnRahmen
                Next
            End If
            Dim blnIntern As Boolean
            ' Text that is not a key in gebuehren.txt returns False, so the fee lands in the
            ' value-based group.
            Return dicRahmengebuehr.TryGetValue(strText.Trim, blnIntern) AndAlso blnIntern
        Else
            Return False
        End If
    End Function

    Private Sub Gruppenkopf_einfuegen(strTitel As String)
        ' Beschreibung: Gliederungstitel in die Gebührenliste einfügen; wird über Item.Tag vom Gebühreneintrag unterschieden.
        lvAuswahl2.Items.Add(New ListViewItem(strTitel) With {.Tag = GRUPPENKOPF, .BackColor = lvAuswahl2.BackColor})
    End Sub

    Private Sub Gebuehren_einfuegen(lst As List(Of String))
        ' Beschreibung: Einträge einer Gebührengruppe mit zebrierten Zeilen einfügen.
        For i = 0 To lst.Count - 1

            ' Zebra striping restarts with each group, because i counts within the list passed in.
            Dim item As New ListViewItem(lst(i)) With {.BackColor = If(i Mod 2 = 0, Farbe.Zeile2, Color.White)}
            Sondereintrag_hervorheben(item)

            If Ist_Laengenzuschlag(lst(i)) Then
                ' Nur der Pflichtverteidiger darf Längenzuschläge geltend machen.
                item.ToolTipText = "Nur für den Pflichtverteidiger (Vergütungsart Pflichtverteidiger)."
            End If

            lvAuswahl2.Items.Add(item)

        Next

    End Sub

    Private Shared Function Ist_Gruppenkopf(item As ListViewItem) As Boolean
        ' The tag's type is checked first, so items whose tag is not a string are never treated as
        ' headings.
        Return item IsNot Nothing AndAlso TypeOf item.Tag Is String AndAlso CStr(item.Tag) = GRUPPENKOPF
    End Function

    ''' <summary>
    ''' Die selbst gezeichnete Gebührenliste folgt der gewählten Vergütungsart.
    ''' </summary>
    Private Sub Vergütungsart_geändert(sender As Object, e As EventArgs)
        lvAuswahl2.Invalidate()
    End Sub

    Private Sub Gebuehrenliste_einrichten()
        ' Beschreibung: ListView als Gebührenliste konfigurieren – gemischte Ansicht aus Gruppenkopf und Gebühr: Details-Ansicht, Kopfzeile aus, Zeilenhöhe über die ImageList, Änderung der Vergütungsart überwachen.
        lvAuswahl2.View = View.Details

        ' Gemischte Liste ohne sichtbare Spalten: Kopfzeile aus.
        lvAuswahl2.HeaderStyle = ColumnHeaderStyle.None

        lvAuswahl2.OwnerDraw = True
        ' The image list is 1 pixel wide and serves only to fix the row height; no images are
        ' shown.
        lvAuswahl2.SmallImageList = New ImageList With {.ImageSize = New Size(1, Px(20))}       ' Die ImageList legt die Zeilenhöhe fest (20 Pixel)

        www.Width = 0
        lvAuswahl2.ShowItemToolTips = True
        For Each rb In frVerguetungsart.Controls.OfType(Of RadioButton)
            AddHandler rb.CheckedChanged, AddressOf Vergütungsart_geändert
        Next

    End Sub

    Private Shared Function Ist_Laengenzuschlag(strText As String) As Boolean
        ' Beschreibung: Prüft ob die Gebühr ein Längenzuschlag ist.

        Return dicLaengenzuschlag.ContainsKey(Termin_Schluessel(strText))

    End Function

    Private Sub lvAuswahl2_DrawItem(sender As Object, e As DrawListViewItemEventArgs) Handles lvAuswahl2.DrawItem
        ' Beschreibung: Den Standard-Renderer abwählen, die Zeilen zeichnet lvAuswahl2_DrawSubItem.
        e.DrawDefault = False
    End Sub

    Private Sub lvAuswahl2_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles lvAuswahl2.DrawColumnHeader
        ' Beschreibung: Keine Spalten sichtbar; Standarddarstellung.
        e.DrawDefault = True
    End Sub

    Private Sub lvAuswahl2_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles lvAuswahl2.DrawSubItem
        ' Beschreibung: Gruppenköpfe und Gebührenzeilen selbst zeichnen.
        If e.ColumnIndex > 0 Then Exit Sub

        Dim rect = e.Bounds
        ' The row is filled to the visible edge of the list, whatever the width of column 0.
        rect.Width = lvAuswahl2.ClientSize.Width - rect.Left

        If Ist_Gruppenkopf(e.Item) Then

            ' Gliederungstitel: weißer Hintergrund, Titel in Großbuchstaben mit Linie.
            e.Graphics.FillRectangle(Brushes.White, rect)

            ' The font is created once at the first heading draw and reused. Its size is the list
            ' font's size at that moment.
            If fntGruppenkopf Is Nothing Then
                ' Titelschrift: Halbfett, gleiche Größe wie die Gebührenzeile.
                fntGruppenkopf = New Font("Segoe UI Semibold", lvAuswahl2.Font.SizeInPoints)
            End If

            Dim strTitel As String = e.Item.Text.ToUpper()
            Dim intTitelBreite As Integer = TextRenderer.MeasureText(e.Graphics, strTitel, fntGruppenkopf, rect.Size, TextFormatFlags.NoPadding).Width
            TextRenderer.DrawText(e.Graphics, strTitel, fntGruppenkopf, New Rectangle(rect.Left + Px(4), rect.Top, rect.Width - Px(4), rect.Height), Farbe.Nebentext, TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)

            ' Titel-Linie rechts neben dem Text auf halber Zeilenhöhe; 6 Px Abstand zum rechten Rand.
            Dim intX As Integer = rect.Left + Px(4) + intTitelBreite + Px(8)
            Using p As New Pen(Color.FromArgb(213, 218, 224))
                ' If the title leaves no room before the right margin, no line is drawn.
                If rect.Right - Px(6) > intX Then e.Graphics.DrawLine(p, intX, rect.Top + rect.Height \ 2, rect.Right - Px(6), rect.Top + rect.Height \ 2)
            End Using

        Else

            ' Ausgewählte Zeile markieren; Längenzuschläge ohne Pflichtverteidigung grau darstellen.
            Dim blnLaengenzuschlag As Boolean = Not bolPflichtverteidiger AndAlso Ist_Laengenzuschlag(e.Item.Text)
            Dim blnSelected As Boolean = e.Item.Selected
            ' A selected length surcharge keeps its row color, so it never looks selectable
            ' without appointed counsel.
            Using brush As New SolidBrush(If(blnSelected AndAlso Not blnLaengenzuschlag, Farbe.Markierung, e.Item.BackColor))
                e.Graphics.FillRectangle(brush, rect)
            End Using
            TextRenderer.DrawText(e.Graphics, e.Item.Text, If(e.Item.Font, lvAuswahl2.Font), New Rectangle(rect.Left + Px(4), rect.Top, rect.Width - Px(6), rect.Height),
                If(blnLaengenzuschlag, Color.FromArgb(160, 166, 173), If(blnSelected, Color.White, e.Item.ForeColor)), TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter)

        End If

    End Sub

    Private Sub lvAuswahl2_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvAuswahl2.ItemSelectionChanged
        ' Beschreibung: Gruppenköpfe sind nicht auswählbar; ihre Auswahl wird aufgehoben.
        If e.IsSelected AndAlso Ist_Gruppenkopf(e.Item) Then e.Item.Selected = False
    End Sub

    Private Sub lvAuswahl2_Click(sender As Object, e As EventArgs) Handles lvAuswahl2.Click

        If lvAuswahl2.FocusedItem Is Nothing OrElse Kurz_nach_Wechsel() Then Return
        ' Headings are only decoration and must never reach the fee checks below.
        If Ist_Gruppenkopf(lvAuswahl2.FocusedItem) Then Return   ' Gliederungstitel sind keine Gebühren.

        ' Any text containing "700" or "Auslagen" anywhere goes straight to expenses. This happens
        ' before the legal aid, appointed counsel and other checks below.
        If InStr(lvAuswahl2.FocusedItem.Text, "700") > 0 Or InStr(lvAuswahl2.FocusedItem.Text, "Auslagen") > 0 Then
            ' Nr_7000: Auslagen 
            Auslagen_ermitteln(lvAuswahl2.FocusedItem.Text)
            Exit Sub
        End If

        panelAuslagen.Visible = False

        ' The collection fee is handled before the check below. Choosing it can therefore open a
        ' fresh matter, even when the current one already holds a collection fee.
        If Ist_Hebegebuehr(lvAuswahl2.FocusedItem.Text) Then
            ' Hebegebühr gesondert behandeln und als eigene Angelegenheit eintragen
            Hebegebuehr_waehlen(lvAuswahl2.FocusedItem.Text)
            Exit Sub
        End If

        If Angelegenheit_mit_Hebegebuehr() Then
            ' Jede Aus- oder Rückzahlung ist eine eigene Angelegenheit; keine weitere Gebühr an die Hebegebühr anhängen.
            MsgBox("Diese Angelegenheit enthält eine Hebegebühr (Nr. 1009 VV). Jede Aus- oder Rückzahlung ist eine eigene Angelegenheit;" & vbNewLine & "weitere Gebühren tragen Sie bitte in einer anderen Angelegenheit ein (Reiter ""+"").", MsgBoxStyle.Information, "QuanoBex: Hebegebühr")
            Exit Sub
        End If

        If bolPKH And PKH_ausgeschlossen(lvAuswahl2.FocusedItem.Text) Then
            ' Gebühr nicht anwendbar
            MsgBox("Gebühren aus Teil 2 VV (außergerichtliche Tätigkeiten) und die Beratungsvergütung (§ 34 RVG) können bei Prozesskostenhilfe nicht abgerechnet werden." & vbNewLine & "Bitte ändern Sie ggf. zunächst die Vergütungsart.", MsgBoxStyle.Information, "QuanoBex RVG premium: Prozesskostenhilfe")
            Exit Sub
        End If

        If bolPflichtverteidiger And PV_ausgeschlossen(lvAuswahl2.FocusedItem.Text) Then
            ' Gebühr nicht anwendbar
            MsgBox("Gebühren aus Teil 2 und 3 VV sowie die Beratungsvergütung (§ 34 RVG) können beim Pflichtverteidiger nicht abgerechnet werden." & vbNewLine & "Bitte ändern Sie ggf. zunächst die Vergütungsart.", MsgBoxStyle.Information, "QuanoBex: Pflichtverteidiger")
            Exit Sub
        End If

        ' Sind grundsätzlich alle Voraussetzungen gegeben, die Gebühr zu wählen?
        If Not Teil2_Auswahl_zulaessig(lvAuswahl2.FocusedItem.Text) OrElse Not Abschnitt_zulaessig(lvAuswahl2.FocusedItem.Text) Then Exit Sub

        If Ist_Laengenzuschlag(lvAuswahl2.FocusedItem.Text) Then
            If Not bolPflichtverteidiger Then
                ' Längenzuschläge stehen nur dem Pflichtverteidiger zu.
                MsgBox("Die Längenzuschläge für Hauptverhandlungen von mehr als 5 bzw. 8 Stunden stehen nur dem Pflichtverteidiger zu." & vbNewLine & "Bitte wählen Sie ggf. zunächst die Vergütungsart Pflichtverteidiger.", MsgBoxStyle.Information, "QuanoBex RVG premium: Längenzuschlag")
                Exit Sub
            Else
                ' The check runs on a copy of the matter's fee texts plus the candidate, so it
                ' judges the matter as it would be after adding. The matter itself is not changed.
                Dim GebuehrenAngelegenheit As New List(Of String)(Angelegenheit_Gebuehrentexte(intAktiveAngelegenheit))
                GebuehrenAngelegenheit.Add(lvAuswahl2.FocusedItem.Text)
                Dim strFehler As String = Laengenzuschlag_ohne_Termin(GebuehrenAngelegenheit)
                If strFehler <> "" Then
                    MsgBox(strFehler, MsgBoxStyle.Information, "QuanoBex RVG premium: Längenzuschlag")
                    Exit Sub
                End If
            End If
        End If
        ' Each check may set bolAbbruch. The first abort stops the later checks, and the flag is
        ' reset before leaving so the next click starts clear.
        Grundgebuehr_pruefen((lvAuswahl2.FocusedItem.Text)) : If bolAbbruch Then bolAbbruch = False : Exit Sub
        Verfahrensgebuehr_pruefen((lvAuswahl2.FocusedItem.Text)) : If bolAbbruch Then bolAbbruch = False : Exit Sub
        Einstellungsgebuehr_pruefen((lvAuswahl2.FocusedItem.Text), 1) : If bolAbbruch Then bolAbbruch = False : Exit Sub
        Einigungsgebuehr_Privatklage_pruefen((lvAuswahl2.FocusedItem.Text), 1) : If bolAbbruch Then bolAbbruch = False : Exit Sub
        ' Gebuehr_suchen may add nothing. Comparing the counts makes the follow-up settings run
        ' only when a fee was actually added.
        Dim intAnzahlAlt As Integer = intGebuehrenAnzahl
        Gebuehr_suchen(lvAuswahl2.FocusedItem.Text)
        ' The trailing space keeps other numbers that merely begin with 2500 from matching.
        If intGebuehrenAnzahl > intAnzahlAlt And lvAuswahl2.FocusedItem.Text.StartsWith("VV 2500 ") Then
            Beratungshilfegebuehr_einstellen()
        End If
        ' intAnzahlAlt = 0 limits this to the case where the advice fee is the first fee in the
        ' matter.
        If intGebuehrenAnzahl > intAnzahlAlt And intAnzahlAlt = 0 And Ist_Beratungsverguetung(lvAuswahl2.FocusedItem.Text) Then
            Beratungsverguetung_einstellen()
        End If

    End Sub

    Private Sub Beratungshilfegebuehr_einstellen()
        ' Beschreibung: Neben der Beratungshilfegebühr (Nr. 2500 VV) werden keine Auslagen erhoben; die Auslagenpauschale wird deshalb abgeschaltet.

        rb7001.Checked = True
        txt7001.Text = "0,00"
        Neu_Rechnen()
        MsgBox("Neben der Beratungshilfegebühr Nr. 2500 VV werden keine Auslagen erhoben." & vbNewLine & "Die Auslagenpauschale wurde deshalb abgeschaltet." & vbNewLine & vbNewLine & "Die Gebühr enthält bereits die Umsatzsteuer: angesetzt wird der Nettobetrag, zusammen mit der Umsatzsteuer ergibt sich der Festbetrag.", MsgBoxStyle.Information, "QuanoBex: Beratungshilfegebühr")

    End Sub

    Private Function Gebuehrenzeile_suchen(strName As String) As Integer
        ' Beschreibung: liefert den Index der Gebühr in objNeuGebuehren oder -1
        Dim strOhneWertangabe As String = Ohne_Wertangabe(strName)
        ' This strips a trailing value range, e.g. "Name (100 € - 1.000 €)" becomes "Name". Dots
        ' are allowed as thousands separators in the numbers.
        Dim strOhneWertrahmen As String = Regex.Replace(strName, " \([0-9.]+ € - [0-9.]+ €\)$", "")
        For intNr As Integer = 0 To UBound(objNeuGebuehren)
            ' The full text, the text without a value note and the text without a range are each
            ' compared with column 0. The first matching row wins.
            If String.Equals(strName, CStr(objNeuGebuehren(intNr, 0))) OrElse String.Equals(strOhneWertangabe, CStr(objNeuGebuehren(intNr, 0))) OrElse
                    String.Equals(strOhneWertrahmen, CStr(objNeuGebuehren(intNr, 0))) Then
                Return intNr
            End If
        Next
        Return -1
    End Function

    Private Function Ist_Freibetrag(i As Integer) As Boolean
        ' Beschreibung: liefert True, wenn die Gebühr in der Liste als frei gewertet wird.
        Return (i >= 0 AndAlso CStr(objNeuGebuehren(i, 4)) = "FREI")
    End Function

    Private Sub Freibetrag_auswaehlen(i As Integer, ItemText As String)
        ' Beschreibung: Betrag und ggf. Gegenstandswert für eine Gebühr mit freiem Betrag eingeben

        Dim dblGrund As Double = 0
        Dim strName As String = ItemText
        ' The base amount is used only when column 2 is numeric; otherwise the dialog starts from
        ' 0.
        If IsNumeric(objNeuGebuehren(i, 2)) Then dblGrund = objNeuGebuehren(i, 2)

        Using frm As New frmBetragWert(ItemText, dblGrund, dblGemeinsamerWert)
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            ' A value is appended to the position text only when one above zero was entered.
            If frm.Wert > 0 Then strName = ItemText & Wertangabe(frm.Wert)

            ' Die errechnete Gebührenangabe schreiben
            Gebuehr_schreiben(frm.Betrag, frm.Betrag, frm.Betrag, 0, strName, 1, -1)
        End Using
    End Sub

    Private Sub Beratungsverguetung_einstellen()
        ' Beschreibung: Bei der Beratungsvergütung wird die Postentgeltpauschale abgeschaltet; im Einzelfall kann sie unter Auslagen (Nr. 7002 VV) gewählt werden.

        rb7001.Checked = True
        txt7001.Text = "0,00"
        Neu_Rechnen()
        MsgBox("Bei der Beratungsvergütung entsteht regelmäßig keine Postentgeltpauschale; sie wurde deshalb nicht angesetzt." & vbNewLine & "Ist sie im Einzelfall entstanden, wählen Sie bitte unter Auslagen die Pauschale (Nr. 7002 VV) aus.", MsgBoxStyle.Information, "QuanoBex: Beratungsvergütung")

    End Sub

    Private Function Angelegenheit_mit_Hebegebuehr() As Boolean
        ' Beschreibung: liefert True, wenn die Angelegenheit bereits eine Hebegebühr enthält; jede weitere Aus- oder Rückzahlung gehört nach Abs. 3 der Anm. zu Nr. 1009 jeweils in eine eigene Angelegenheit.
        For i As Integer = 0 To intGebuehrenAnzahl - 1
            If Ist_Hebegebuehr(Me(i)) Then Return True
        Next
        Return False
    End Function

    Private Sub Hebegebuehr_waehlen(strName As String)
        ' Beschreibung: Hebegebühr (Nr. 1009 VV; Festbetrag, Höhe abhängig vom ausgezahlten Betrag) wählen.
        '               Sie entsteht für jede Aus- oder Rückzahlung gesondert (Anm. Abs. 3 zu Nr. 1009) und wird in der Regel als eigene Angelegenheit mit eigener Postentgeltpauschale abgerechnet.

        If bolPKH Or bolPflichtverteidiger Then
            ' Nicht bei Prozesskostenhilfe oder Pflichtverteidigung.
            MsgBox("Die Hebegebühr Nr. 1009 VV kann bei Prozesskostenhilfe und Pflichtverteidigung nicht abgerechnet werden." & vbNewLine & "Bitte ändern Sie ggf. zunächst die Vergütungsart.", MsgBoxStyle.Information, "QuanoBex: Hebegebühr")
            Exit Sub
        End If

        ' This is captured before the dialogs. Answering No, or cancelling frmHebegebuehr, leaves
        ' the current matter unchanged and creates no new matter.
        Dim blnVorhandeneGebuehren As Boolean = intGebuehrenAnzahl > 0
        If blnVorhandeneGebuehren Then
            If MsgBox("Die Hebegebühr entsteht für jede Aus- oder Rückzahlung gesondert (Anm. Abs. 3 zu Nr. 1009 VV) und wird als eigene Angelegenheit mit eigener Postentgeltpauschale abgerechnet." & vbNewLine & vbNewLine & "Die aktuelle Angelegenheit enthält bereits Gebühren. Soll eine neue Angelegenheit angelegt und die Hebegebühr dort eingetragen werden?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "QuanoBex: Hebegebühr") <> MsgBoxResult.Yes Then Exit Sub
        End If

        Using frmHeben As New frmHebegebuehr
            If frmHeben.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            ' Nach schlüssiger Auswahl Angelegenheit einfügen
            If blnVorhandeneGebuehren Then Angelegenheit_hinzufuegen()
            Dim dblHebegebuehr As Double = frmHeben.Gebuehr
            Gebuehr_schreiben(dblHebegebuehr, dblHebegebuehr, dblHebegebuehr, 0, modHebegebuehr.Positionstext(strName, frmHeben.Betrag, frmHeben.Datum), 1, -1)
        End Using

        ' Titel setzen
        Angelegenheiten_pruefen()
        ' The index check guards against a matter list shorter than the active index. A title
        ' already set by hand is never overwritten.
        If intAktiveAngelegenheit < lstAngelegenheiten.Count AndAlso Not lstAngelegenheiten(intAktiveAngelegenheit).TitelManuell Then
            lstAngelegenheiten(intAktiveAngelegenheit).TitelManuell = True ' Markierung des Titels als manueller Titel
            lstAngelegenheiten(intAktiveAngelegenheit).Titel = "Hebegebühr"
            Reiter_setzen(intAktiveAngelegenheit, "Hebegebühr")
        End If

    End Sub

    Private Sub Hebegebuehr_Hinweis()
        ' Beschreibung: Information zur Höhe der Hebegebühr und zur Verwendung im Formular
        MsgBox("Die Hebegebühr wird aus dem ausgezahlten Betrag berechnet (1 % bis 2.500 €, 0,5 % bis 10.000 €, 0,25 % darüber, mindestens 1,00 €) und kann nicht geändert werden." & vbNewLine & "Bei einem anderen Betrag bitte die Position entfernen und neu auswählen.", MsgBoxStyle.Information, "QuanoBex: Hebegebühr")

    End Sub

    Private Function Ist_Bezugsgebuehr(i As Integer) As Boolean
        ' Beschreibung: Liefert True, wenn die Gebühr in Abhängigkeit einer anderen Gebühr zu entschädigen ist
        Return (i >= 0 AndAlso CStr(objNeuGebuehren(i, 4)) = "BEZUG")
    End Function

    Private Function Bezugsposition_suchen(strNummer As String) As Integer
        ' Beschreibung: liefert den Index der gewählten Gebühr mit der angegebenen VV-Nummer oder -1
        For i = 0 To intGebuehrenAnzahl - 1
            ' The trailing space keeps "VV 100 " from matching "VV 1009 …". The first matching fee
            ' in the matter is returned.
            If Me(i).StartsWith("VV " & strNummer & " ") Then
                Return i
            End If
        Next
        Return -1
    End Function
    Private Sub Bezugsgebuehr_auswaehlen(i As Integer, ItemText As String)

        ' Column 1 holds the VV number of the fee this one depends on.
        Dim strBezug As String = objNeuGebuehren(i, 1)
        Dim intBezug As Integer = Bezugsposition_suchen(strBezug)
        If intBezug < 0 Then
            ' keine Position gefunden
            MsgBox("Die Gebühr entsteht in Höhe der Gebühr Nr. " & strBezug & " VV." & vbNewLine & "Bitte wählen Sie zunächst diese Gebühr aus.", MsgBoxStyle.Information, "QuanoBex: Gebühr in Höhe einer anderen Gebühr")
            Exit Sub
        End If

        ' Prüfen, ob die Bezugsgebühr einen Betrag hat
        If IsNumeric(PosBetrag(intBezug)) Then
            Dim dbl As Double = PosBetrag(intBezug)

            ' Die erkannte Gebührenangabe schreiben
            Gebuehr_schreiben(dbl, dbl, dbl, 0, ItemText, 1, -1)
        End If

    End Sub
End Class
