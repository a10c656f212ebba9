' Handles the fee grid of the criminal-costs form: deleting, raising, lowering and reordering fee
' rows, plus the taxable-expenses total and the comparison of PKH and regular remuneration.
' Toolbar buttons, context-menu items and Ctrl+Up/Down feed the same handlers, which find the
' marked row through MarkiertePosition, change its text or amount, and then call Neu_Rechnen so
' the totals follow. Fee limits come from objNeuGebuehren: column 0 is matched against the fee
' name, column 1 serves as lower limit, column 2 as upper limit and column 5 as threshold. A fee
' row and the increase rows after it are handled together, both when deleting and when moving.
' Form-level state such as intGebuehrenAnzahl, the flat-rate counters and dblWertGebuehr is read
' and updated across these methods.
Imports System.ComponentModel
Imports CynoRia.modRegelverguetung
Imports CynoRia.modSatzrahmen
Imports CynoRia.modErhoehung1008
Imports CynoRia.modHebegebuehr

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the colRegel column and the summary label comparing PKH remuneration with regular
    ''' remuneration; the column is visible only while bolPKH is set, and the table width is
    ''' readjusted only when that visibility actually changes.
    ''' </summary>
    Private Sub Regelverguetung_anzeigen()
        '§ 49 RVG in Strafsachen: PKH-Regelung.
        '§§ 13, 50 RVG: allgemeine Regelung.
        Dim blnRegelspalte As DataGridViewColumn = dgvGebuehren.Columns("colRegel")
        If Not blnRegelspalte Is Nothing AndAlso blnRegelspalte.Visible <> bolPKH Then blnRegelspalte.Visible = bolPKH : Tabellenbreite_anpassen()
        ' Without PKH or without any fee row there is nothing to compare, so the label is hidden
        ' and no cells are filled.
        If Not bolPKH OrElse intGebuehrenAnzahl = 0 Then
            lblRegelverguetung.Visible = False
            Exit Sub
        End If
        Try
            ' Each returned line carries its grid row in Kennung, which is why it can be cast back
            ' to a DataGridViewRow below.
            Dim blnRegelverg As List(Of clsRegelzeile) = Regelverguetung_berechnen()
            Dim decPauschalPKH As Decimal
            Dim decPauschalRegel As Decimal
            For Each zlRegelzeile As clsRegelzeile In blnRegelverg
                With CType(zlRegelzeile.Kennung, DataGridViewRow)
                    ' Reduction lines with a zero regular amount stay blank rather than showing
                    ' 0,00 €; every other line shows its regular amount in euro format.
                    .Cells("colRegel").Value = If(zlRegelzeile.Art = Regelzeilenart.Kuerzung AndAlso zlRegelzeile.Regelbetrag = 0, "", Format(zlRegelzeile.Regelbetrag, "#,##0.00 €"))
                End With
            Next
            ' Both totals run over the whole list, reduction lines included; the False total is
            ' shown as PKH remuneration, the True total as regular remuneration.
            decPauschalPKH = Summe(blnRegelverg, False)
            decPauschalRegel = Summe(blnRegelverg, True)
            If rb7002.Checked Then
                ' The 7002 flat rate is based on fee lines only, so reductions are left out of its
                ' base, and it is computed once per total because the two bases differ.
                Dim lstGebuehrenzeilen As List(Of clsRegelzeile) = blnRegelverg.FindAll(Function(z) z.Art <> Regelzeilenart.Kuerzung)
                decPauschalPKH += Pauschale7002(Summe(lstGebuehrenzeilen, False))
                decPauschalRegel += Pauschale7002(Summe(lstGebuehrenzeilen, True))
            End If
            ' The difference is regular minus PKH; for example regular 600,00 € and PKH 450,00 €
            ' give 150,00 €.
            lblRegelverguetung.Text = "Gebühren und Pauschale netto: PKH-Vergütung (§ 49 RVG) " & Format(decPauschalPKH, "#,##0.00 €") & " · Regelvergütung (§§ 13, 50 RVG) " & Format(decPauschalRegel, "#,##0.00 €") & vbCrLf & "Unterschied (mögliche weitere Vergütung nach § 50 RVG): " & Format(decPauschalRegel - decPauschalPKH, "#,##0.00 €")
            lblRegelverguetung.Visible = True
        Catch ex As Exception
            ' Any failure in the calculation hides the label instead of showing partial figures;
            ' cells already filled keep their values.
            lblRegelverguetung.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes the postal flat rate dbl7001_Post and the taxable expenses total
    ''' dblAuslagenSteuerpflichtig; anything reading those fields needs this to have run first.
    ''' </summary>
    Public Sub SummeSteuerpflichtig()
        ' dbl7001_E_Post is reset here and not set again in this method, so it adds nothing to the
        ' sum below.
        dbl7001_E_Post = 0
        dbl7001_Post = 0
        'first get the value depending on radiobuttons
        If rb7001.Checked Then dbl7001_Post = CDbl(txt7001.Text)
        If rb7002.Checked Then
            ' 7002 is 20 percent of dblPauschalenbasis, capped at 20: a base of 80 gives 16, any
            ' base above 100 gives 20.
            If dblPauschalenbasis > 100 Then
                dbl7001_Post = 20
            Else
                dbl7001_Post = dblPauschalenbasis * 0.2
            End If
        End If
        'then check on Verguetungsvereinbarung and change the value if necessary
        If dblVerguetungsvereinbarungSumme > 0 Then
            ' A fee agreement overrides the choice above with the same 20-percent rule on the
            ' agreed sum, even when 7001 was selected; an agreed 50 gives 10.
            If dblVerguetungsvereinbarungSumme > 100 Then
                dbl7001_Post = 20
            Else
                dbl7001_Post = dblVerguetungsvereinbarungSumme * 0.2
            End If
        End If
        ' Other taxable items and the agreement's expenses always count; the statutory expense
        ' items are added only when RVG_Auslagen_aktiv allows it.
        dblAuslagenSteuerpflichtig = dblSonstigesSteuerpflichtig + dblVerguetungsvereinbarungAuslagen
        If RVG_Auslagen_aktiv() Then
            dblAuslagenSteuerpflichtig = dblAuslagenSteuerpflichtig +
                       dblKopiekosten + dblDateiversendung + dbl7001_Post + dbl7001_E_Post + dblFahrtkostenRA +
                       dblAndereVerkehrsmittel + dblAbwesenheitsgeldSumme + dbl7006 + dblVersicherungsbeitraege
        Else
            ' Clearing the postal amount keeps dbl7001_Post in line with the total, which in this
            ' branch excludes it.
            dbl7001_Post = 0
        End If
    End Sub
    ''' <summary>
    ''' Statutory expenses apply when there is no agreed sum, or when the checkbox says further RVG
    ''' expenses are to be charged in addition to it.
    ''' </summary>
    Friend Function RVG_Auslagen_aktiv() As Boolean
        Return dblVerguetungsvereinbarungSumme = 0 OrElse chkWeitereAuslagenRVG.Checked
    End Function

    'Aufrufen der Subs zum Löschen, Erhöhen, Erniedrigen, über Start, Symbolleiste oder Kontextmenu
    '-----------------------------------------------
    Private Sub ts_Rechnung_loeschen_Click(sender As Object, e As EventArgs) Handles ts_Rechnung_loeschen.Click

        Dim intProg As Integer
        Dim intLoeschzeile As Integer                                   'Variable für die Zeilennumer der zu löschenden Zeile
        Dim bolNaechsteErhoehung As Boolean

        ' If the marked row is a credit row, Anrechnungszeile_loeschen handles it and the fee loop
        ' is skipped.
        If Anrechnungszeile_loeschen(MarkiertePosition) Then Exit Sub

        ' The loop only finds the index equal to the marked row; it ends after handling that one
        ' row.
        For intProg = 0 To intGebuehrenAnzahl - 1               'So viele mal Durchlauf wie Gebühreneinträge vorhanden
            If intProg < dgvGebuehren.Rows.Count Then
                intLoeschzeile = MarkiertePosition()                    'Entspricht der markierten Zeile.
                If intProg = intLoeschzeile Then
                    'zu löschende Gebühr gefunden
                    If InStr(1, Me(intProg), "Grundgebühr") > 0 Then intGrundgebuehrenzaehler = 0
                    ' Rows mentioning 4104, 5101, 5103 or 5105 reset the preliminary-proceedings
                    ' flat-rate counter when deleted.
                    If InStr(1, Me(intProg), "4104") > 0 _
                        Or InStr(1, Me(intProg), "5101") > 0 _
                        Or InStr(1, Me(intProg), "5103") > 0 _
                        Or InStr(1, Me(intProg), "5105") > 0 Then
                        intPauschale_Ermittlungsverfahren = 0
                    ElseIf InStr(1, Me(intProg), "Verfahrensgebühr") > 0 And InStr(1, Me(intProg), "4141") = 0 And InStr(1, Me(intProg), "5115") = 0 And InStr(1, Me(intProg), "6216") = 0 Or Pauschalgebuehr_Teil2_3(Me(intProg)) Then
                        intPauschale_Hauptverfahren = intPauschale_Hauptverfahren - 1
                        If intPauschale_Hauptverfahren < 0 Then intPauschale_Hauptverfahren = 0
                    End If
                    ' Only when the deleted row is a base fee are the increase rows after it
                    ' removed too; deleting an increase row removes that row alone.
                    bolNaechsteErhoehung = Not Ist_Erhoehung(Me(intProg))
                    Gebuehren_anordnen(intProg)
                    ' After each removal the next row slides into index intProg, so the same index
                    ' is checked again until a non-increase row or the end is reached.
                    While bolNaechsteErhoehung AndAlso intProg < intGebuehrenAnzahl AndAlso Ist_Erhoehung(Me(intProg))
                        Gebuehren_anordnen(intProg)
                    End While
                    ' Afterwards the last remaining row is marked, not the neighbour of the
                    ' deleted one.
                    If intGebuehrenAnzahl > 0 Then Position_markieren(intGebuehrenAnzahl - 1)
                    Exit Sub
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Removes the row at index intAnzahl and keeps the fee count, the layout and the totals in
    ''' step.
    ''' </summary>
    Private Sub Gebuehren_anordnen(ByVal intAnzahl As Integer)
        If intGebuehrenAnzahl > 0 Then intGebuehrenAnzahl = intGebuehrenAnzahl - 1
        If intAnzahl >= 0 And intAnzahl < dgvGebuehren.Rows.Count Then dgvGebuehren.Rows.RemoveAt(intAnzahl)
        Position_anpassen(20)
        Neu_Rechnen()
    End Sub

    ''' <summary>
    ''' Raises the marked fee by one step: rate-frame fees go to Satzgebuehr_aendern, other fees
    ''' take their upper limit from objNeuGebuehren and are passed to objGebuehren.Gebuehr_erhoehen.
    ''' </summary>
    Private Sub ts_Rechnung_Erhoehen_Click(sender As Object, e As EventArgs) Handles ts_Rechnung_Erhoehen.Click
        Dim intProg As Integer
        Dim intObjGebProgZeile As Integer                                 'Variable für die Zeile des Objekts objNeuGebuehren zum Arbeiten mit der Gebühr
        Dim dblZuaenderndeGebuehr As Double                               'Variable für den zuzuändernden Gebührenwert (Wert der markierten Zeile)

        Dim strText As String
        Dim WertGrenze As Double
        Dim dblZwischenerg As Double

        ' Any runtime error below jumps to Fehler and is shown with its description instead of
        ' propagating.
        On Error GoTo Fehler
        ' If Erhoehungszeile_markiert returns True, the command ends without changing anything.
        If Erhoehungszeile_markiert() Then Exit Sub
        For intProg = 0 To intGebuehrenAnzahl - 1               'So viele mal Durchlauf wie Gebühreneinträge vorhanden
            If intProg = MarkiertePosition() Then
                strText = Me(intProg)
                ' The amount cell must hold a number; otherwise the user is told and the cursor is
                ' put on cell 4 of that row to correct it.
                If IsNumeric(PosBetrag(intProg)) = False Then
                    MsgBox("In dieses Feld dürfen nur Zahlen eingetragen werden." & vbCrLf & "Bitte korrigieren Sie Ihre Eintragung.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr erhöhen")
                    dgvGebuehren.CurrentCell = dgvGebuehren.Rows(intProg).Cells(4)
                    Exit Sub
                End If

                dblZuaenderndeGebuehr = CDbl(PosBetrag(intProg))
                ' Order matters: collection fees and rate-frame fees are settled first, and only
                ' if neither applies is the fee table searched.
                If Ist_Hebegebuehr(strText) Then
                    Hebegebuehr_Hinweis()
                    Exit Sub
                ElseIf Satzgebuehr_aendern(intProg, 1) Then
                    Exit Sub
                Else
                    For Each item In objNeuGebuehren
                        ' Matching is by containment: the name in column 0 only has to appear
                        ' somewhere in the row text, and the first matching table row decides.
                        If InStr(strText, objNeuGebuehren(intObjGebProgZeile, 0)) > 0 Then
                            If Ist_Bezugsgebuehr(intObjGebProgZeile) Then
                                'Bezuggebühr
                                Bezugsgebuehr_Hinweis(intObjGebProgZeile)
                                Exit Sub
                            ElseIf Ist_Bruttogebuehr(intObjGebProgZeile) Then
                                'Bruttogebühren können nicht erhöht werden.
                                MsgBox("Diese Gebühr ist ein Festbetrag einschließlich Umsatzsteuer und kann nicht erhöht werden.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr Erhöhen")
                                Exit Sub
                            ElseIf objNeuGebuehren(intObjGebProgZeile, 2) <> "" And objNeuGebuehren(intObjGebProgZeile, 2) <> "NULL" Then
                                'Wert in Spalte 3 = Wert in Spalte 2:
                                WertGrenze = CDbl(objNeuGebuehren(intObjGebProgZeile, 2))
                                Exit For
                            Else
                                MsgBox("Diese Gebühr kann nicht erhöht werden." & vbCrLf & "Der Befehl wird abgebrochen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr Erhöhen")
                                Exit Sub
                            End If
                        End If
                        intObjGebProgZeile = intObjGebProgZeile + 1
                    Next item
                End If
                ' The raised value is computed first but written only after the threshold check,
                ' so declining leaves the row unchanged.
                dblZwischenerg = objGebuehren.Gebuehr_erhoehen(dblZuaenderndeGebuehr, WertGrenze)
                ' The threshold check applies only outside Pflichtverteidiger mode and when column
                ' 5 is numeric; it fires when the step crosses the threshold, so threshold 300,
                ' old 280, new 320 asks for confirmation, while old 310 does not.
                If bolPflichtverteidiger = False And IsNumeric(objNeuGebuehren(intObjGebProgZeile, 5)) Then
                    'Prüfung auf Gebührenschwelle vornehmen
                    Dim dblSchwelle As Double = CDbl(objNeuGebuehren(intObjGebProgZeile, 5))
                    If dblZuaenderndeGebuehr <= dblSchwelle And dblZwischenerg > dblSchwelle AndAlso Not Schwelle_bestaetigen(dblSchwelle, True) Then Exit Sub
                End If
                PosBetrag(intProg) = Format(dblZwischenerg, "#,##0.00 €")
                Neu_Rechnen()
                Exit Sub
            End If
        Next intProg
        Exit Sub
Fehler:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, MsgBoxStyle.Critical, "QuanoBex RVG premium: Fehlermeldung Gebühr erhöhen")

    End Sub

    ''' <summary>
    ''' Mirrors raising: lowers the marked fee by one step using column 1 as the lower limit and
    ''' objGebuehren.Gebuehr_erniedrigen, without a threshold check since lowering cannot cross a
    ''' threshold upward.
    ''' </summary>
    Private Sub ts_Rechnung_Erniedrigen_Click(sender As Object, e As EventArgs) Handles ts_Rechnung_Erniedrigen.Click
        Dim intProg As Short
        Dim intObjGebProgZeile As Short                                 'Variable für die Zeile des Objekts objNeuGebuehren zum Arbeiten mit der Gebühr
        Dim dblZuaenderndeGebuehr As Double                               'Variable für den zuzuändernden Gebührenwert (Wert der markierten Zeile)

        Dim strText As String
        Dim WertGrenze As Double

        On Error GoTo Fehler
        If Erhoehungszeile_markiert() Then Exit Sub
        For intProg = 0 To CShort(intGebuehrenAnzahl - 1)               'So viele mal Durchlauf wie Gebühreneinträge vorhanden
            If intProg = MarkiertePosition() Then
                strText = Me(intProg)
                If IsNumeric(PosBetrag(intProg)) = False Then
                    MsgBox("In dieses Feld dürfen nur Zahlen eingetragen werden." & vbCrLf & "Bitte korrigieren Sie Ihre Eintragung.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr reduzieren")
                    dgvGebuehren.CurrentCell = dgvGebuehren.Rows(intProg).Cells(4)
                    Exit Sub
                End If

                dblZuaenderndeGebuehr = CDbl(PosBetrag(intProg))
                If Ist_Hebegebuehr(strText) Then
                    Hebegebuehr_Hinweis()
                    Exit Sub
                ElseIf Satzgebuehr_aendern(intProg, -1) Then
                    Exit Sub
                Else
                    For Each item In objNeuGebuehren
                        If InStr(strText, objNeuGebuehren(intObjGebProgZeile, 0)) > 0 Then
                            If Ist_Bezugsgebuehr(intObjGebProgZeile) Then
                                'Bezuggebühr
                                Bezugsgebuehr_Hinweis(intObjGebProgZeile)
                                Exit Sub
                            ElseIf Ist_Bruttogebuehr(intObjGebProgZeile) Then
                                'Bruttogebühren können nicht reduziert werden.
                                MsgBox("Diese Gebühr ist ein Festbetrag einschließlich Umsatzsteuer und kann nicht reduziert werden.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr reduzieren")
                                Exit Sub
                            ElseIf objNeuGebuehren(intObjGebProgZeile, 1) > 5 Then
                                WertGrenze = CDbl(objNeuGebuehren(intObjGebProgZeile, 1))
                                Exit For
                            Else
                                MsgBox("Diese Gebühr kann nicht reduziert werden." & vbCrLf & "Der Befehl wird abgebrochen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr reduzieren")
                                Exit Sub
                            End If
                        End If
                        intObjGebProgZeile = CShort(intObjGebProgZeile + 1)
                    Next item
                End If
                ' The lowered amount is written formatted and the totals recalculated at once.
                PosBetrag(intProg) = Format(objGebuehren.Gebuehr_erniedrigen(dblZuaenderndeGebuehr, WertGrenze), "#,##0.00 €")
                Neu_Rechnen()
                Exit Sub
            End If
        Next intProg
        Exit Sub
Fehler:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, MsgBoxStyle.Critical, "QuanoBex RVG premium: Fehlermeldung Gebühr reduzieren")

    End Sub
    ''' <summary>
    ''' Steps a rate-frame fee by 0.1 in direction intRichtung (+1 or -1) and rewrites both row text
    ''' and amount. Returns False only when the row text cannot be parsed or no rate frame exists,
    ''' so callers fall back to the fee table; every other outcome, including a refusal, returns
    ''' True.
    ''' </summary>
    Private Function Satzgebuehr_aendern(intAnzahl As Integer, intRichtung As Integer) As Boolean
        Dim strText As String
        Dim strName As String
        Dim dblBetragNeu As Double
        Dim dblSatzNeu As Double
        Dim dblSchwelle As Double
        Dim SatzUg As Double
        Dim SatzOg As Double
        Dim SchwelSatz As Double

        strText = Me(intAnzahl)
        ' Positionstext_lesen fills dblBetragNeu with the current rate and dblSchwelle with the
        ' value the rate applies to, the same order Satzgebuehr_neu_berechnen reads as dblSatz and
        ' dblWert.
        If Positionstext_lesen(strText, dblBetragNeu, dblSchwelle) = False Then Return False
        strName = Gebuehrenname(strText)
        If Satzrahmen_suchen(strName, SatzUg, SatzOg, SchwelSatz) = False Then Return False
        ' Equal bounds mean a fixed rate, which Satzrahmen_suchen also yields when column 2 is not
        ' numeric.
        If SatzUg = SatzOg Then
            MsgBox("Diese Gebühr hat einen festen Gebührensatz und kann nicht verändert werden." & vbCrLf & "Der Befehl wird abgebrochen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebührensatz")
            Return True
        Else
            ' Rounding to two places keeps repeated 0.1 steps exact; 1.3 raised gives 1.4.
            dblSatzNeu = Math.Round(dblBetragNeu + intRichtung * 0.1, 2)
            ' Out-of-range results are clamped with a notice: with an upper bound of 2.5, raising
            ' 2.5 stays at 2.5.
            If dblSatzNeu > SatzOg Then
                dblSatzNeu = SatzOg
                MsgBox("Die Gebühr wurde auf den Höchstsatz gesetzt." & vbCrLf & "Eine weitere Erhöhung führt zu einer Überschreitung des Höchstsatzes.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr erhöhen")
            ElseIf dblSatzNeu < SatzUg Then
                dblSatzNeu = SatzUg
                MsgBox("Die Gebühr wurde auf den Mindestsatz gesetzt." & vbCrLf & "Eine weitere Reduzierung führt zu einer Unterschreitung des Mindestsatzes.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr reduzieren")
            End If
        End If

        'Prüfung auf Gebührenschwelle vornehmen:
        If SchwelSatz > 0 And dblBetragNeu <= SchwelSatz And dblSatzNeu > SchwelSatz Then
            ' Confirmation is asked only when this step crosses the rate threshold upward, e.g.
            ' threshold 1.3, old 1.3, new 1.4; refusing keeps the row unchanged but still reports
            ' it as handled.
            If Schwelle_bestaetigen(SchwelSatz, False) = False Then Return True
        End If

        ' The amount is read from dblWertGebuehr after Satzgebuehr_ermitteln; zero there leaves
        ' the row untouched.
        Satzgebuehr_ermitteln(strName, dblSchwelle, dblSatzNeu)
        If dblWertGebuehr = 0 Then
            Return True
        Else
            ' The row text is rebuilt with the new rate, so the next step starts from it.
            Me(intAnzahl) = modSatzrahmen.Positionstext(strName, dblSatzNeu, dblSchwelle)
            PosBetrag(intAnzahl) = Format(dblWertGebuehr, "#,##0.00 €")
            Neu_Rechnen()
            Return True
        End If
    End Function
    ''' <summary>
    ''' Recomputes the amount for the rate already stored in the row text without changing the rate;
    ''' unlike Satzgebuehr_aendern it writes the amount even when dblWertGebuehr is 0.
    ''' </summary>
    Private Function Satzgebuehr_neu_berechnen(intAnzahl As Integer) As Boolean
        Dim strText As String
        Dim dblSatz As Double
        Dim dblWert As Double

        strText = Me(intAnzahl)
        If Positionstext_lesen(strText, dblSatz, dblWert) = False Then Return False
        Satzgebuehr_ermitteln(strText, dblWert, dblSatz)
        PosBetrag(intAnzahl) = Format(dblWertGebuehr, "#,##0.00 €")
        Neu_Rechnen()
        Return True
    End Function
    ''' <summary>
    ''' Looks up a rate frame by exact, case-sensitive name in column 0, unlike the containment
    ''' match in the raise and lower handlers, and returns the first match; a non-numeric column 1
    ''' ends the search with False.
    ''' </summary>
    Private Function Satzrahmen_suchen(strName As String, ByRef dblSatzUntergrenze As Double, ByRef dblSatzObergrenze As Double, Optional ByRef dblSchwellensatz As Double = 0) As Boolean
        Dim j As Integer

        For j = 0 To UBound(objNeuGebuehren)
            If String.Equals(strName, CStr(objNeuGebuehren(j, 0))) Then
                If Not IsNumeric(objNeuGebuehren(j, 1)) Then Return False
                dblSatzUntergrenze = objNeuGebuehren(j, 1)
                ' A missing upper bound makes the frame fixed, which Satzgebuehr_aendern reports
                ' as unchangeable.
                If IsNumeric(objNeuGebuehren(j, 2)) Then
                    dblSatzObergrenze = CDbl(objNeuGebuehren(j, 2))
                Else
                    dblSatzObergrenze = dblSatzUntergrenze
                End If
                ' A non-numeric column 5 yields 0, which disables the threshold check in
                ' Satzgebuehr_aendern.
                If IsNumeric(objNeuGebuehren(j, 5)) Then
                    dblSchwellensatz = CDbl(objNeuGebuehren(j, 5))
                Else
                    dblSchwellensatz = 0
                End If
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Context-menu items reuse the toolbar images so both show the same icons.
    ''' </summary>
    Private Sub Bedienung_einrichten()
        cmsErhoehen.Image = ts_Rechnung_Erhoehen.Image
        cmsErniedrigen.Image = ts_Rechnung_Erniedrigen.Image
        cmsBegruendung.Image = ts_Rechnung_Begruendung.Image
    End Sub
    Private Sub cmsPosition_Click(sender As Object, e As EventArgs) Handles cmsPosition.Click
        Positionsfenster_oeffnen(MarkiertePosition, "")
    End Sub
    ''' <summary>
    ''' Context-menu items trigger the toolbar buttons, so both paths run exactly the same checks
    ''' and code.
    ''' </summary>
    Private Sub cmsErhoehen_Click(sender As Object, e As EventArgs) Handles cmsErhoehen.Click
        ts_Rechnung_Erhoehen.PerformClick()
    End Sub
    Private Sub cmsErniedrigen_Click(sender As Object, e As EventArgs) Handles cmsErniedrigen.Click
        ts_Rechnung_Erniedrigen.PerformClick()
    End Sub
    Private Sub cmsLoeschen_Click(sender As Object, e As EventArgs) Handles cmsLoeschen.Click
        ts_Rechnung_loeschen.PerformClick()
    End Sub
    Private Sub cmsBegruendung_Click(sender As Object, e As EventArgs) Handles cmsBegruendung.Click
        ts_Rechnung_Begruendung.PerformClick()
    End Sub
    ''' <summary>
    ''' The menu is suppressed when no row is marked or the toolbar is disabled; otherwise each item
    ''' mirrors its toolbar button, and the move items are enabled by a silent dry run of the move.
    ''' </summary>
    Private Sub cmsGebuehren_Opening(sender As Object, e As CancelEventArgs) Handles cmsGebuehren.Opening
        If MarkiertePosition() < 0 Or Not ts_Rechnung.Enabled Then e.Cancel = True : Return
        cmsErhoehen.Enabled = ts_Rechnung_Erhoehen.Enabled
        cmsErniedrigen.Enabled = ts_Rechnung_Erniedrigen.Enabled
        cmsAnrechnung.Enabled = ts_Rechnung_Anrechnung.Enabled
        cmsAuftraggeber.Enabled = ts_Rechnung_Auftraggeber.Enabled
        cmsAnrechnung.Image = ts_Rechnung_Anrechnung.Image
        cmsAuftraggeber.Image = ts_Rechnung_Auftraggeber.Image
        cmsLoeschen.Enabled = ts_Rechnung_loeschen.Enabled
        cmsBegruendung.Enabled = ts_Rechnung_Begruendung.Enabled
        cmsNachOben.Image = ts_Rechnung_NachOben.Image
        cmsNachUnten.Image = ts_Rechnung_NachUnten.Image
        cmsNachOben.Enabled = Verschieben_moeglich(-1)
        cmsNachUnten.Enabled = Verschieben_moeglich(1)
    End Sub

    ''' <summary>
    ''' Toolbar and context menu share these handlers; -1 moves up, +1 down.
    ''' </summary>
    Private Sub ts_Rechnung_NachOben_Click(sender As Object, e As EventArgs) Handles ts_Rechnung_NachOben.Click, cmsNachOben.Click
        Gebuehr_verschieben(-1)
    End Sub

    Private Sub ts_Rechnung_NachUnten_Click(sender As Object, e As EventArgs) Handles ts_Rechnung_NachUnten.Click, cmsNachUnten.Click
        Gebuehr_verschieben(+1)
    End Sub

    ''' <summary>
    ''' Ctrl+Up/Down moves the marked fee while the grid has focus and no cell is being edited;
    ''' returning True consumes the key so the grid does not also move its selection.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = (Keys.Control Or Keys.Up) OrElse keyData = (Keys.Control Or Keys.Down) Then
            If dgvGebuehren.Focused AndAlso ts_Rechnung.Enabled AndAlso Not dgvGebuehren.IsCurrentCellInEditMode Then Gebuehr_verschieben(If(keyData = (Keys.Control Or Keys.Up), -1, 1)) : Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    ''' <summary>
    ''' Each non-increase row opens a block and increase rows join the block before them; credit
    ''' rows are left out entirely. Example: rows A, A-increase, credit, B give blocks [A,
    ''' A-increase] and [B].
    ''' </summary>
    Private Function Gebuehrenbloecke() As List(Of List(Of DataGridViewRow))
        ' Gebühren zu Blöcken gruppieren, sodaß Zeilen einer Gebühr und ihr angeschlossene Erhöhungszeilen als Block verschoben werden können.
        Dim lstBloecke As New List(Of List(Of DataGridViewRow))
        For i = 0 To dgvGebuehren.Rows.Count - 1
            If Ist_Anrechnungszeile(i) Then Continue For
            ' An increase row with no block before it starts a block of its own.
            If Ist_Erhoehung(Me(i)) AndAlso lstBloecke.Count > 0 Then
                lstBloecke(lstBloecke.Count - 1).Add(dgvGebuehren.Rows(i))
            Else
                lstBloecke.Add(New List(Of DataGridViewRow) From {dgvGebuehren.Rows(i)})
            End If
        Next
        Return lstBloecke
    End Function
    ''' <summary>
    ''' Maps a marked row to the base fee row that would move, or Nothing; bolMelden decides whether
    ''' the user is told why a row cannot be moved itself.
    ''' </summary>
    Private Function Verschiebbare_Gebuehr(intZeile As Integer, bolMelden As Boolean) As DataGridViewRow
        If intZeile < 0 OrElse intZeile >= dgvGebuehren.Rows.Count Then Return Nothing
        If TypeOf dgvGebuehren.Rows(intZeile).Tag Is clsKuerzungszeile Then
            If bolMelden Then MsgBox("Die Zeile nach § 15 Abs. 3 RVG steht immer unter den Gebühren, die sie betrifft, und folgt ihnen von selbst." & vbCrLf & "Bitte markieren und verschieben Sie die Gebühr.", MsgBoxStyle.Information Or MsgBoxStyle.ApplicationModal, "QuanoBex: Gebühr verschieben")
            Return Nothing
        End If
        If Ist_Gesamtanrechnung(intZeile) Then
            If bolMelden Then MsgBox("Die Anrechnung auf die Summe der Gebühren steht immer am Ende der Gebühren." & vbCrLf & "Bitte markieren und verschieben Sie die Gebühr.", MsgBoxStyle.Information Or MsgBoxStyle.ApplicationModal, "QuanoBex: Gebühr verschieben")
            Return Nothing
        End If
        ' Grundzeile resolves the marked row to its base row, so marking an increase row moves the
        ' whole fee.
        Dim i = Grundzeile(intZeile)
        If i < 0 OrElse Ist_Anrechnungszeile(i) Then Return Nothing
        Return dgvGebuehren.Rows(i)
    End Function
    ''' <summary>
    ''' Besides the target block, hands back the block list and current block through ByRef, so a
    ''' caller can perform the move without rebuilding them.
    ''' </summary>
    Private Function Verschieben_Ziel(intRichtung As Integer, bolMelden As Boolean, ByRef lstBloecke As List(Of List(Of DataGridViewRow)), ByRef intBlock As Integer) As Integer
        'Gebühr und Gebührenblöcke feststellen, an die sie relativ zu verschieben ist. Frühen Ausstieg vorberechnen.
        'Rückgabewert: errechneter Block, oder -1, wenn nicht zu verschieben.
        Dim gebZeile As DataGridViewRow = Verschiebbare_Gebuehr(MarkiertePosition(), bolMelden)
        If gebZeile Is Nothing Then Return -1
        lstBloecke = Gebuehrenbloecke()
        intBlock = lstBloecke.FindIndex(Function(l) l.Contains(gebZeile))
        ' With three blocks, block 0 moving -1 or block 2 moving +1 gives -1, while block 1 moving
        ' +1 gives 2.
        Return If(intBlock >= 0 AndAlso intBlock + intRichtung >= 0 AndAlso intBlock + intRichtung < lstBloecke.Count, intBlock + intRichtung, -1)
    End Function
    ''' <summary>
    ''' Dry run for enabling menu items: no messages are shown and the ByRef results are discarded.
    ''' </summary>
    Private Function Verschieben_moeglich(intRichtung As Integer) As Boolean
        Return Verschieben_Ziel(intRichtung, False, Nothing, Nothing) >= 0
    End Function

End Class
