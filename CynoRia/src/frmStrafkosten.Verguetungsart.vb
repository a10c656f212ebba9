' Switches the criminal-costs invoice between Wahlanwalt, PKH and Pflichtverteidiger billing, and
' lays out the calculation area of the form. The option handlers first check the invoice for
' Anrechnungen, too many Angelegenheiten, excluded fees, advances and fee agreements. If a check
' fails, they re-check the option that was active before. If all pass, they set the shared flags
' bolPKH and bolPflichtverteidiger, choose matching invoice options, recompute the fee rows and
' refresh the notes and controls through Hinweis_Verguetungsart. The layout routines stack tabs,
' calculation panel, notes and total panel inside Panel2 of SplitContainerBerechnung. Once
' Layout_einrichten has hooked them to size changes, they run again on every resize.
Partial Public Class frmStrafkosten
    Inherits Form

    ''' <summary>
    ''' Handles the click, not CheckedChanged. A rejection leaves bolPKH untouched, so bolPKH still
    ''' holds the state from before the click and decides whether PKH or Wahlanwalt is re-checked.
    ''' </summary>
    Private Sub optPflichtverteidiger_Click(sender As Object, e As EventArgs) Handles optPflichtverteidiger.Click
        On Error GoTo PflichtverteidigerError

        ' A repeated click while Pflichtverteidigung is already active changes nothing and
        ' triggers no recalculation.
        If bolPflichtverteidiger = True Then Exit Sub
        If Anrechnungen_vorhanden() = True Then
            MsgBox("Die Rechnung enthält Anrechnungen. Beim Pflichtverteidiger findet keine Anrechnung statt (§§ 55, 58 RVG)." & vbCrLf & _
                   "Bitte entfernen Sie die Anrechnungen zunächst (Fenster ""Gebühr bearbeiten"", Doppelklick auf die Gebühr).",
                   vbInformation, "QuanoBex: Pflichtverteidiger")
            If bolPKH = True Then
                optPKH.Checked = True
            Else
                optWahlanwalt.Checked = True
            End If
            Exit Sub
        ElseIf lstAngelegenheiten.Count > 2 Then
            MsgBox("Die Rechnung enthält mehr als zwei Angelegenheiten. Bei Pflichtverteidigung sind nur" & vbCrLf & _
                   "vorbereitendes Verfahren und Hauptsache möglich. Bitte entfernen Sie die weiteren Angelegenheiten zunächst.",
                   vbInformation, "QuanoBex: Pflichtverteidiger")
            If bolPKH = True Then
                optPKH.Checked = True
            Else
                optWahlanwalt.Checked = True
            End If
            Exit Sub

        Else
            ' The flag must be set before Pflichtverteidigung_ausrechnen, because that routine
            ' picks its amount branch from it.
            bolPflichtverteidiger = True
            ' An already selected advance variant of the 55 option is kept; otherwise the plain
            ' variant is selected.
            If opt55RVGVorschuss.Checked = False Then
                opt55RVG.Checked = True
            End If
            optRNaus.Checked = True
            ' Order matters: the rows are recomputed first, then notes and enablement are
            ' refreshed, and the totals come last.
            Pflichtverteidigung_ausrechnen()
            Hinweis_Verguetungsart()
            Neu_Rechnen()
        End If
        Exit Sub

PflichtverteidigerError:
        ' The handler only reports the error. Flags and options already changed before the failure
        ' stay as they are.
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, vbCritical, "QuanoBex RVG premium: Fehlermeldung Pflichtverteidigung")
        Exit Sub
    End Sub

    ''' <summary>
    ''' The early return skips every event where the control already matches bolPKH. Events raised
    ''' when a rejection re-checks another option therefore do not run the checks again.
    ''' </summary>
    Private Sub optPKH_CheckedChanged(sender As Object, e As EventArgs) Handles optPKH.CheckedChanged
        If optPKH.Checked = bolPKH Then Return

        ' The checks below only apply when PKH is being turned on. Turning it off goes straight to
        ' updating the flag and options.
        If optPKH.Checked And Teil2_Gebuehren_vorhanden() = True Then
            MsgBox("Die Rechnung enthält Gebühren aus Teil 2 VV (außergerichtliche Tätigkeiten) oder eine Beratungsvergütung (§ 34 RVG)." _
                   & vbCrLf _
                   & "Für diese ist Prozesskostenhilfe nicht möglich. Bitte entfernen Sie diese Gebühren zunächst.", vbInformation, _
                   "QuanoBex RVG premium: Prozesskostenhilfe")
            If bolPflichtverteidiger = True Then
                optPflichtverteidiger.Checked = True
            Else
                optWahlanwalt.Checked = True
            End If
            Exit Sub
        ElseIf optPKH.Checked And Anrechnungen_vorhanden() = True Then
            MsgBox("Die Rechnung enthält Anrechnungen. Bei Prozesskostenhilfe findet keine Anrechnung statt (§§ 55, 58 RVG)." & vbCrLf & _
                   "Bitte entfernen Sie die Anrechnungen zunächst (Fenster ""Gebühr bearbeiten"", Doppelklick auf die Gebühr).",
                   vbInformation, "QuanoBex: Prozesskostenhilfe")
            If bolPflichtverteidiger = True Then
                optPflichtverteidiger.Checked = True
            Else
                optWahlanwalt.Checked = True
            End If
            Exit Sub
        ElseIf optPKH.Checked = True AndAlso lstAngelegenheiten.Count > 1 Then
            MsgBox("Die Rechnung enthält mehrere Angelegenheiten. Bei Prozesskostenhilfe ist nur eine Angelegenheit je Rechnung möglich," & vbCrLf & _
                   "weil die Vergütung für jeden Rechtszug gesondert festgesetzt wird. Bitte entfernen Sie die weiteren Angelegenheiten zunächst.",
                   vbInformation, "QuanoBex: Prozesskostenhilfe")
            If bolPflichtverteidiger = True Then
                optPflichtverteidiger.Checked = True
            Else
                optWahlanwalt.Checked = True
            End If
            Exit Sub
        ElseIf optPKH.Checked = True Then
            ' Advances and fee agreements can be discarded on request. Cancel restores the
            ' previous option and leaves the data untouched.
            If lvVorschuss.Items.Count > 0 OrElse Verguetungsvereinbarung_vorhanden() Then
                ' Builds the message phrase: both present gives the combined text, advances alone
                ' gives "Vorschüsse", otherwise the agreement text.
                Dim strHinweis As String = If(lvVorschuss.Items.Count > 0 AndAlso Verguetungsvereinbarung_vorhanden(),
                                               "Vorschüsse und eine Vergütungsvereinbarung",
                                                If(lvVorschuss.Items.Count > 0,
                                                    "Vorschüsse",
                                                    "eine Vergütungsvereinbarung"))
                If MsgBox("Die Rechnung enthält " & strHinweis & ". Bei Prozesskostenhilfe ist beides nicht möglich" & vbCrLf & _
                          "(Zahlungen nach § 58 RVG geben Sie in den Erklärungen zum PKH-Antrag an)." & vbCrLf & vbCrLf & _
                          "Sollen die Angaben gelöscht werden?",
                          MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1,
                          "QuanoBex: Prozesskostenhilfe") <> MsgBoxResult.Ok Then
                    If bolPflichtverteidiger = True Then
                        optPflichtverteidiger.Checked = True
                    Else
                        optWahlanwalt.Checked = True
                    End If
                    Exit Sub
                Else                            ' Vorschüsse und Vereinbarung müssen gelöscht werden
                    ' The discard handlers are called directly with a Nothing sender, each only
                    ' when its data actually exists.
                    If lvVorschuss.Items.Count > 0 Then
                        cmdVorschuesse_verwerfen_Click(Nothing, EventArgs.Empty)
                    End If
                    If Verguetungsvereinbarung_vorhanden() Then
                        cmdVerguetungsvereinbarung_Verwerfen_Click(Nothing, EventArgs.Empty)
                    End If
                End If
            End If
        End If

        ' The flag is read from the control, so unchecking clears it as well. Vorsteuer_einstellen
        ' reads this flag and therefore runs after it is set.
        bolPKH = optPKH.Checked
        Vorsteuer_einstellen()
        ' Turning PKH on selects the PKH variant of the 55 option unless its advance variant is
        ' already chosen. Turning PKH off resets to a normal invoice with automatic numbering only
        ' when a PKH-specific option was active; otherwise the invoice options stay unchanged.
        If bolPKH = True Then
            If opt55RVGPKHVorschuss.Checked = False Then
                opt55RVGPKH.Checked = True
            End If
            optRNaus.Checked = True
        ElseIf opt55RVGPKH.Checked = True OrElse opt55RVGPKHVorschuss.Checked = True Then
            ' von PKH zu Wahlanwalt wechseln:
            optRechnung.Checked = True
            optRNautomatisch.Checked = True
        End If
        ' All rate-based rows are recomputed under the new flag before the notes are refreshed.
        PKH_ausrechnen()
        Hinweis_Verguetungsart()
    End Sub

    ''' <summary>
    ''' Syncs the input-tax options and their label with the billing type. It is called both
    ''' directly and from Hinweis_Verguetungsart.
    ''' </summary>
    Private Sub Vorsteuer_einstellen()
        Dim bolKeinAbzug As Boolean ' PKH oder Pflichtverteidigung aktiv?
        Dim bolFeld As Boolean ' Feld "Geltendmachung der Vorsteuer" aktiv?

        '---EINSTELLUNG DER VORSTEUER BEI PKH / PFLICHTVERTEIDIGUNG ---------
        bolKeinAbzug = bolPKH OrElse bolPflichtverteidiger
        ' Under PKH or Pflichtverteidigung "no input tax" is forced. When both are off, nothing is
        ' re-checked, so the user's last choice stays.
        If bolKeinAbzug = True Then
            optKeineVorsteuer.Checked = True
        End If

        ' Whether the field is enabled depends only on Vorsteuer_massgeblich. The client wording
        ' is used when the field is enabled or a no-deduction mode is active; otherwise the label
        ' shows the applications-only wording.
        bolFeld = Vorsteuer_massgeblich()
        frVorsteuerabzug.Enabled = bolFeld
        lblVorsteuerZeile.Enabled = bolFeld
        lblVorsteuerZeile.Text = If(bolFeld OrElse bolKeinAbzug,
                                    "Vorsteuerabzug Mandant",
                                    "Vorsteuer (nur Anträge)")
    End Sub

    ''' <summary>
    ''' One handler serves both radio buttons, so either choice re-runs the same sales-tax check.
    ''' </summary>
    Private Sub Vorsteuer_Click(sender As Object, e As EventArgs) Handles optVorsteuer.Click, optKeineVorsteuer.Click
        USt_Wirkung_pruefen()
    End Sub

    ''' <summary>
    ''' Central refresh after any billing-type change: input tax, PKH card, invoice types, status
    ''' label and invoice toolbar, in this order.
    ''' </summary>
    Private Sub Hinweis_Verguetungsart()
        Vorsteuer_einstellen()
        PKH_Karte_darstellen()
        Rechnungsarten_anordnen()

        ' If both flags were set, the Pflichtverteidigung text wins, because it is checked first.
        If bolPflichtverteidiger = True Then
            lblPflichtverteidigung.Text = "Pflichtverteidigung aktiv"
            lblPflichtverteidigung.Visible = True
        ElseIf bolPKH = True Then
            lblPflichtverteidigung.Text = "PKH aktiv"
            lblPflichtverteidigung.Visible = True
        Else
            lblPflichtverteidigung.Visible = False
        End If
        Rechnungsleiste_anpassen()
    End Sub

    ''' <summary>
    ''' Relies on bolPKH having already been updated by optPKH_CheckedChanged. If the switch was
    ''' rejected, the flag is still False and nothing is recalculated.
    ''' </summary>
    Private Sub optPKH_Click(sender As Object, e As EventArgs) Handles optPKH.Click
        On Error GoTo PKHError

        If bolPKH = False Then Exit Sub
        ' When switching from Pflichtverteidigung to PKH, the PV flag is cleared and the
        ' PV-specific row amounts are recomputed back before the totals are updated.
        If bolPflichtverteidiger = True Then
            bolPflichtverteidiger = False
            Pflichtverteidigung_ausrechnen()
            Hinweis_Verguetungsart()
        End If
        Neu_Rechnen()
        Exit Sub

PKHError:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, vbCritical, "QuanoBex RVG premium: Fehlermeldung Prozesskostenhilfe")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns True at the first row whose fee text excludes PKH. With zero rows the loop does not
    ''' run and the result is False.
    ''' </summary>
    Private Function Teil2_Gebuehren_vorhanden() As Boolean
        Dim i As Integer
        ' This expects dgvGebuehren to hold at least intGebuehrenAnzahl rows.
        For i = 0 To intGebuehrenAnzahl - 1
            If PKH_ausgeschlossen(PosText(i)) = True Then
                Return True
            End If
        Next i
        Return False
    End Function

    ''' <summary>
    ''' PKH is excluded for fees from part 2 and for advisory fees; all other fees pass.
    ''' </summary>
    Private Function PKH_ausgeschlossen(strText As String) As Boolean
        ' Rückgabewert "True" bedeutet, dass für die Gebühr PKH ausgeschlossen ist.

        If VV_Teil(strText) = 2 Then
            Return True
        ElseIf Ist_Beratungsverguetung(strText) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Broader than PKH_ausgeschlossen: fees from part 3 are excluded as well.
    ''' </summary>
    Private Function PV_ausgeschlossen(strText As String) As Boolean
        Select Case VV_Teil(strText)
            Case 2, 3
                Return True
            Case Else
                If Ist_Beratungsverguetung(strText) = True Then
                    Return True
                End If
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The local bolPKH here is separate from the form-level flag of the same name. It only
    ''' collects whether any grid row excludes PKH.
    ''' </summary>
    Private Sub Verguetungsart_Schalter_aktualisieren()
        Dim bolPV As Boolean = True
        Dim bolPKH As Boolean = True

        ' Row i of dgvGebuehren holds the fee text PosText(i).
        For i As Integer = 0 To dgvGebuehren.Rows.Count - 1
            If PV_ausgeschlossen(PosText(i)) Then bolPV = False
            If PKH_ausgeschlossen(PosText(i)) Then bolPKH = False
        Next

        ' Example: a single part-3 fee disables Pflichtverteidiger but leaves PKH enabled. An
        ' option that is currently checked stays enabled, so it remains usable.
        optPflichtverteidiger.Enabled = bolPV Or optPflichtverteidiger.Checked
        optPKH.Enabled = bolPKH Or optPKH.Checked
    End Sub

    ''' <summary>
    ''' The Boolean result of Satzgebuehr_neu_berechnen is ignored here; each of the
    ''' intGebuehrenAnzahl rows is recomputed.
    ''' </summary>
    Private Sub PKH_ausrechnen()
        Dim intZeile As Integer
        For intZeile = 0 To intGebuehrenAnzahl - 1
            Satzgebuehr_neu_berechnen(intZeile)
        Next intZeile
    End Sub

    ''' <summary>
    ''' For each fee row, finds the matching entry in objNeuGebuehren by text and sets PosBetrag
    ''' according to bolPflichtverteidiger, recalculating the totals after each row.
    ''' </summary>
    Private Sub Pflichtverteidigung_ausrechnen()
        On Error GoTo PflichtverteidigerError

        ' The invoice increase and decrease buttons are only available outside
        ' Pflichtverteidigung.
        If bolPflichtverteidiger = True Then
            ts_Rechnung_Erhoehen.Enabled = False
            ts_Rechnung_Erniedrigen.Enabled = False
        Else
            ts_Rechnung_Erhoehen.Enabled = True
            ts_Rechnung_Erniedrigen.Enabled = True
        End If
        Hinweis_Verguetungsart()
        Dim Zeile As Integer
        Dim bolFestwert As Boolean

        Dim lngZeile As Integer
        Dim strBezugsgebuehr As String
        Dim dblWert As Double
        Dim dblSatzgebuehr As Double
        Dim dblRahmen As Double
        ' Rows are skipped when they are credit rows, were already handled by
        ' Satzgebuehr_neu_berechnen, are increases, reference fees (which only trigger a total
        ' recalculation) or allowances.
        For Zeile = 0 To intGebuehrenAnzahl - 1
            ' als Bezug wird immer die Zeile der ersten Haupttabelle gesetzt:
            If Ist_Anrechnungszeile(Zeile) = True Then GoTo NaechsteGebuehr
            If Satzgebuehr_neu_berechnen(Zeile) = True Then GoTo NaechsteGebuehr
            If Ist_Erhoehung(PosText(Zeile)) = True Then GoTo NaechsteGebuehr
            If Ist_Bezugsgebuehr(Gebuehrenzeile_suchen(CStr(PosText(Zeile)))) = True Then
                Neu_Rechnen()
                GoTo NaechsteGebuehr
            ElseIf Ist_Freibetrag(Gebuehrenzeile_suchen(CStr(PosText(Zeile)))) = True Then
                GoTo NaechsteGebuehr
            End If
            ' Linear text search: each pass reads the entry at lngZeile and then increments it, so
            ' the decrement afterwards lands on the matching index. Example: a match at entry 2
            ' leaves lngZeile at 3 when the loop ends, and 2 after the decrement. A match at entry
            ' 0 never enters the loop and stays 0.
            lngZeile = 0
            strBezugsgebuehr = CStr(objNeuGebuehren(lngZeile, 0))
            Do Until InStr(PosText(Zeile), strBezugsgebuehr) > 0
                strBezugsgebuehr = CStr(objNeuGebuehren(lngZeile, 0))
                lngZeile += 1
            Loop
            If lngZeile > 0 Then
                lngZeile -= 1
            End If
            ' Under Pflichtverteidigung, the first group of fee numbers gets the fixed amount
            ' dblPflichtverteidigerWechsel and sets bolFestwert. Other rows take column 3 of the
            ' table, unless it holds "NULL".
            Select Case bolPflichtverteidiger
                Case True ' PV vorhanden
                    If InStr(1, PosText(Zeile), "4141", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "5115", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "6216", CompareMethod.Binary) > 0 Then
                        Call Einstellungsgebuehr_pruefen(strBezugsgebuehr, 2) ' Meldung der Überschreitung
                        PosBetrag(Zeile) = Format(dblPflichtverteidigerWechsel, "#,##0.00 €")
                        bolFestwert = True
                    ElseIf objNeuGebuehren(lngZeile, 3) <> "NULL" Then
                        dblWert = objNeuGebuehren(lngZeile, 3)
                        PosBetrag(Zeile) = Format(dblWert, "#,##0.00 €")
                    End If
                    ' For the second group of fee numbers, column 1 becomes dblGebuehrensatz, and
                    ' Gebuehr_ermitteln_PKH works from the current PosBetrag. The result is read
                    ' back from dblWertGebuehr.
                    If InStr(1, PosText(Zeile), "4142", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "5116", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "4143", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "4144", CompareMethod.Binary) > 0 _
                    Or InStr(1, PosText(Zeile), "1000", CompareMethod.Binary) > 0 Then
                        If InStr(1, PosText(Zeile), "4142", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        If InStr(1, PosText(Zeile), "5116", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        If InStr(1, PosText(Zeile), "4143", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        If InStr(1, PosText(Zeile), "4144", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        If InStr(1, PosText(Zeile), "1000", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        Call Gebuehr_ermitteln_PKH(CDbl(PosBetrag(Zeile)))
                        PosBetrag(Zeile) = Format(dblWertGebuehr, "#,##0.00 €")
                    ElseIf bolFestwert = True Then
                        bolFestwert = False
                    ElseIf objNeuGebuehren(lngZeile, 3) <> "NULL" Then
                        dblWert = objNeuGebuehren(lngZeile, 3)
                        PosBetrag(Zeile) = Format(dblWert, "#,##0.00 €")
                    End If
                ' Outside Pflichtverteidigung, the first group gets the midpoint of the bounds.
                ' For example, 100 and 300 give "200,00 €".
                Case False ' PV nicht vorhanden oder nicht mehr vorhanden
                    If InStr(1, PosText(Zeile), "4141", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "5115", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "6216", CompareMethod.Binary) > 0 Then
                        Call Einstellungsgebuehr_pruefen(strBezugsgebuehr, 2) ' Meldung der Überschreitung
                        PosBetrag(Zeile) = Format((dblUntergrenzeWechsel + dblObergrenzeWechsel) / 2, "#,##0.00 €")
                    ElseIf InStr(1, PosText(Zeile), "4142", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "5116", CompareMethod.Binary) > 0 Or _
                    InStr(1, PosText(Zeile), "4143", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "4144", CompareMethod.Binary) > 0 Or InStr(1, PosText(Zeile), "1000", CompareMethod.Binary) > 0 Then
                        If InStr(1, PosText(Zeile), "4142", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        If InStr(1, PosText(Zeile), "5116", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        If InStr(1, PosText(Zeile), "4143", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        If InStr(1, PosText(Zeile), "4144", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        If InStr(1, PosText(Zeile), "1000", CompareMethod.Binary) > 0 Then
                            dblGebuehrensatz = objNeuGebuehren(lngZeile, 1)
                        End If
                        Call Gebuehr_ermitteln_PKH(CDbl(PosBetrag(Zeile)))
                        PosBetrag(Zeile) = Format(dblWertGebuehr, "#,##0.00 €")
                    Else
                        ' Other fees get Rahmen_Vorschlag from columns 1 and 2. A "NULL" frame
                        ' counts as 0, and a "NULL" rate triggers the message and an amount of 0.
                        If objNeuGebuehren(lngZeile, 1) <> "NULL" Then
                            dblSatzgebuehr = objNeuGebuehren(lngZeile, 1)
                        Else
                            MsgBox("In der Rechnung sind Gebühren enthalten, die nur für den Pflichtverteidiger gelten." & vbCrLf & _
                                   "Bitte Löschen Sie diese Gebühren aus Ihrer Rechnung." & vbCrLf & _
                                   "Der Betrag dieser Gebühren ist auf '0' gesetzt.", MsgBoxStyle.Information, "QuanoBex RVG premium: Pflichtverteidigung")
                            dblSatzgebuehr = 0
                        End If
                        If objNeuGebuehren(lngZeile, 2) <> "NULL" Then
                            dblRahmen = objNeuGebuehren(lngZeile, 2)
                        Else
                            dblRahmen = 0
                        End If
                        PosBetrag(Zeile) = Format(Rahmen_Vorschlag(lngZeile, dblSatzgebuehr, dblRahmen), "#,##0.00 €")
                    End If
            End Select
            ' Applied after either branch: gross fees replace the amount with the net value of
            ' column 1.
            If Ist_Bruttogebuehr(lngZeile) = True Then
                PosBetrag(Zeile) = Format(Brutto_zu_Netto(CDbl(objNeuGebuehren(lngZeile, 1))), "#,##0.00 €")
            End If
            ' Totals are recomputed after every row, so later rows see the updated sums.
            Neu_Rechnen()
            If lngZeile > UBound(objNeuGebuehren) Then Exit Sub
NaechsteGebuehr:
        Next Zeile
        Exit Sub

PflichtverteidigerError:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description & " Fehler in Zeile: " & Err.Erl, vbCritical, "QuanoBex RVG premium: Fehlermeldung Pflichtverteidigung ausrechnen")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Berechnet Position und Größe der Tabs, des Berechnungsbereichs, der Hinweise und des Endbetrags innerhalb des
    ''' SplitContainer-Bereichs.
    ''' </summary>
    ''' <remarks>
    ''' Wegen der gestapelten Anordnung der Bereiche kann nicht direkt <c>Dock = Fill</c> eingesetzt werden, darum die
    ''' gesonderte Positions- und Größendefinition.
    ''' </remarks>
    Private Sub Berechnung_Layout()
        Dim panFeld As SplitterPanel = SplitContainerBerechnung.Panel2

        ' ToolStrip und Tabs
        Dim y = ts_Rechnung.Bottom
        ' The tab bar height comes from the first tab rectangle plus Px(3). An empty tab bar falls
        ' back to Px(30).
        Dim dy = If(tabAngelegenheiten.TabCount > 0,
                    tabAngelegenheiten.GetTabRect(0).Bottom + Px(3),
                    Px(30))    ' generische Höhe, wenn Tableiste leer ist
        tabAngelegenheiten.SetBounds(0, y, panFeld.ClientSize.Width, dy)

        ' Panel PanelBerechnung unterhalb der Tabs bis zum Endbetrag
        y = Math.Max(tabAngelegenheiten.Bottom, Rechnung_gesamt_setzen())
        Dim dyEndbetrag = If(pnlEndbetrag.Parent Is Nothing, CInt(0), pnlEndbetrag.Height)
        Dim dyHinweise = If(pnlHinweise.Visible, pnlHinweise.Height, 0)
        ' The height is whatever remains after the total and notes panels, with a floor of 50.
        ' Example: client height 600, y 80, total 72, notes hidden gives 448.
        PanelBerechnung.SetBounds(0, y,
                                  panFeld.ClientSize.Width, Math.Max(panFeld.ClientSize.Height - y - dyEndbetrag - dyHinweise, 50))

        ' The notes sit directly above the total panel, which fills the bottom edge. The total
        ' panel only counts once Erkennungszeichen_einrichten has attached it.
        If dyHinweise > 0 Then
            pnlHinweise.SetBounds(0, panFeld.ClientSize.Height - dyEndbetrag - dyHinweise,
                                  panFeld.ClientSize.Width, dyHinweise)
        End If
        If dyEndbetrag > 0 Then
            pnlEndbetrag.SetBounds(0, panFeld.ClientSize.Height - dyEndbetrag, panFeld.ClientSize.Width, dyEndbetrag)
        End If

        Einsteiger_aktualisieren()
    End Sub

    Private Sub Erkennungszeichen_einrichten()
        ' The band is docked left. Its child index decides the docking order relative to
        ' ToolStripMain.
        pnlBand.Width = Px(30)
        pnlBand.Dock = DockStyle.Left
        Controls.Add(pnlBand)
        ' Das Band im Control-Stapel nach hinten schieben, das sorgt für die Position links neben dem obersten Bereich
        Controls.SetChildIndex(pnlBand, Controls.GetChildIndex(ToolStripMain))

        ' Der Endbetrag am unteren Rand
        pnlEndbetrag.BackColor = SystemColors.Window
        pnlEndbetrag.Height = Px(72)
        ' Moves the sum labels and fields into the total panel so they follow its layout instead
        ' of the form's.
        For Each ctl As Control In {lblSumme, txtSumme, lblSummeTotal, txtSummeTotal}
            pnlEndbetrag.Controls.Add(ctl)
        Next
        Linie1.Visible = False
        lblSumme.ForeColor = Farbe.Nebentext
        txtSumme.TextAlign = HorizontalAlignment.Left
        txtSumme.Font = New Font("Segoe UI Semibold", 10.5F)
        txtSumme.BackColor = SystemColors.Window
        txtSumme.TabStop = False
        lblSummeTotal.Font = lblSumme.Font
        lblSummeTotal.ForeColor = Farbe.Nebentext
        lblSummeTotal.TextAlign = ContentAlignment.BottomRight
        txtSummeTotal.Font = txtSumme.Font
        txtSummeTotal.BackColor = SystemColors.Window
        txtSummeTotal.TabStop = False
        ' Draws a one-pixel separator along the top edge of the total panel on every repaint.
        AddHandler pnlEndbetrag.Paint, Sub(sender, e)
                                           Using p As New Pen(Color.FromArgb(213, 218, 224))
                                               e.Graphics.DrawLine(p, 0, 0, pnlEndbetrag.Width, 0)
                                           End Using
                                       End Sub
        ' Any size change of the total panel re-positions the sum labels and fields.
        AddHandler pnlEndbetrag.Resize, Sub() Endbetrag_Layout()
        SplitContainerBerechnung.Panel2.Controls.Add(pnlEndbetrag)
        ' The panel must be attached before these calls; otherwise both layouts skip the total
        ' panel.
        Berechnung_Layout()
        Endbetrag_Layout()
    End Sub
    ''' <summary>
    ''' Aligns the total field's right edge with the right edge of grid column 4, so the sum lines
    ''' up under its column.
    ''' </summary>
    Private Sub Endbetrag_Layout()
        ' Position des "Summe:"-Label und -Feldes setzen

        If pnlEndbetrag.Parent Is Nothing OrElse dgvGebuehren.Columns.Count <= 4 Then Exit Sub

        ' Rechte Grenze des Summenfelds
        Dim xRechts As Integer = dgvGebuehren.Left
        ' Only visible columns count. Example: Left 10 and visible widths 50, 200, 80, 60 and 100
        ' give 500, which becomes 497 after the Px(3) offset.
        For i As Integer = 0 To 4 ' Summenspalte ist immer Nr. 4
            If dgvGebuehren.Columns(i).Visible Then
                xRechts += dgvGebuehren.Columns(i).Width
            End If
        Next
        xRechts -= Px(3)      ' Zellenabstand vorhanden wahrscheinlich, Abstand zu gering wäre optisch unruhig.

        ' Höhe und Breite der Beschriftung in der Summenspalte (Fontgröße variabel)
        Dim sszTotal As Size = TextRenderer.MeasureText(lblSummeTotal.Text, lblSummeTotal.Font)
        Dim dy = Math.Max(lblSumme.Height, sszTotal.Height)

        ' Centres the label row, a Px(4) gap and the text box vertically. Example: height 72, dy
        ' 20, text box 23 gives (72-20-4-23)\2 = 12 and yEingabe 36.
        Dim yBeschrift As Integer = (pnlEndbetrag.ClientSize.Height - dy - Px(4) - txtSumme.Height) \ 2
        Dim yEingabe As Integer = yBeschrift + dy + Px(4)

        lblSumme.Location = New Point(Px(20), yEingabe - Px(4) - lblSumme.Height)
        txtSumme.Location = New Point(Px(20), yEingabe)
        txtSummeTotal.Width = dgvGebuehren.Columns(4).Width

        txtSummeTotal.Location = New Point(xRechts - txtSummeTotal.Width, yEingabe)
        ' The label's right edge ends exactly at xRechts. It is Px(4) wider than the measured text
        ' so the text is not clipped.
        lblSummeTotal.SetBounds(xRechts - sszTotal.Width - Px(4), yBeschrift, sszTotal.Width + Px(4), dy)
    End Sub

    ''' <summary>
    ''' The flag makes setup run only once, so repeated calls do not attach duplicate SizeChanged
    ''' handlers.
    ''' </summary>
    Private Sub Layout_einrichten()
        If bolLayoutEingerichtet = True Then Exit Sub
        bolLayoutEingerichtet = True

        tabAngelegenheiten.Padding = New Point(Px(12), Px(6))
        AddHandler SplitContainerBerechnung.Panel2.SizeChanged, Sub() Berechnung_Layout()
        ' Anchored top-left so that Logo_Layout alone controls the positions of these controls.
        PicBoxLogo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        lvAuswahl2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        AddHandler SplitContainerBerechnung.Panel1.SizeChanged, Sub() Logo_Layout()
        Berechnung_Layout()
        Logo_Layout()
    End Sub

End Class
