' Handles editing and recalculation of the fee grid dgvGebuehren. When a cell in the rate, value
' or amount column changes, the matching handler is queued. That handler reads the row's position
' text, checks the new input against the rate frame or the table limits, writes back the position
' text and the formatted amount, and ends in Neu_Rechnen, which re-checks every row and refreshes
' all totals and labels. Satzgebuehr_ermitteln hands its result back through the shared field
' dblWertGebuehr, so each result must be read before the next call. Position_anpassen sizes the
' grid to its rows, and Regelzeilen turns the rows into clsRegelzeile entries for the standard-fee
' calculation.
Option Explicit On

Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    Private Sub PanelBerechnung_Spalte_Resize(sender As Object, e As EventArgs) Handles PanelBerechnung.Resize
        Gebuehrenspalte_anpassen()    'Spaltenbreite ggf. vergrößern
    End Sub
    ''' <summary>
    ''' A single click on an editable cell opens the editor at once, without a second click or a
    ''' keystroke.
    ''' </summary>
    Private Sub dgvGebuehren_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvGebuehren.CellClick
        If e.RowIndex < 0 Then Exit Sub    'Bearbeitbare Spalten: Satz (2), Gegenstandswert (3), Betrag (4)
        Select Case e.ColumnIndex
            ' This case is left empty on purpose: columns 2 to 4 fall through to the read-only
            ' check, and every other column leaves.
            Case 2 To 4
            Case Else : Exit Sub
        End Select
        If dgvGebuehren.Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly Then Exit Sub
        ' Passing True selects the cell's whole content, so typing replaces the old value.
        dgvGebuehren.BeginEdit(True)
    End Sub
    ''' <summary>
    ''' The Tag set here is what CellEndEdit compares against, so both handlers must stay on the
    ''' same grid.
    ''' </summary>
    Private Sub dgvGebuehren_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvGebuehren.CellBeginEdit
        dgvGebuehren.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = dgvGebuehren.Rows(e.RowIndex).Cells(e.ColumnIndex).Value    'Ursprünglichen Inhalt merken, um eine Änderung erkennen zu können
    End Sub
    Private Sub dgvGebuehren_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvGebuehren.CellEndEdit
        Einsteiger_Schritt3_erledigt()
        Dim intAnzahl As Integer = e.RowIndex
        Dim objZelle As DataGridViewCell, strEingabe As String
        objZelle = dgvGebuehren.Rows(intAnzahl).Cells(e.ColumnIndex)
        ' CStr turns Nothing into "", so a cell that was empty and is still empty counts as
        ' unchanged and triggers nothing.
        If Not CStr(objZelle.Tag) = CStr(objZelle.Value) Then
            strEingabe = CStr(objZelle.Value)    'Ist veränderter Wert
            Select Case e.ColumnIndex

                Case 4    'Betrag
                    ' BeginInvoke queues the handler until after CellEndEdit returns, so the row
                    ' is rewritten outside the grid's edit cycle; the row index and the input are
                    ' captured in locals for the lambda.
                    Me.BeginInvoke(New Action(Sub() Betrag_manuell_geaendert(intAnzahl)))    'Rechnung nach der Bearbeitung

                Case 2     'Gebührensatz-Angabe geändert
                    Me.BeginInvoke(New Action(Sub() Satz_manuell_geaendert(intAnzahl, strEingabe)))    'Rechnung nach der Bearbeitung

                Case 3     'Gegenstandswert-Angabe geändert
                    Me.BeginInvoke(New Action(Sub() Wert_manuell_geaendert(intAnzahl, strEingabe)))    'Rechnung nach der Bearbeitung

            End Select
        End If
    End Sub
    ''' <summary>
    ''' Returns True only for a positive number. dblZahl is set even when the result is False, e.g.
    ''' "0" gives dblZahl = 0 and False.
    ''' </summary>
    Private Function Eingabe_als_Zahl(strEingabe As String, ByRef dblZahl As Double, bolSatz As Boolean) As Boolean
        Const strEuro As String = "€"
        ' "1.500,00 €" becomes "1.500,00", which IsNumeric and CDbl read as 1500 under a German
        ' culture.
        Dim strZahl As String = (strEingabe & "").Replace(strEuro, "").Trim    'Wenn strEingabe Nothing enthält, ""
        ' Only rates get this treatment: "1.5" becomes "1,5". Amounts and values keep their dots
        ' as thousands separators.
        If bolSatz Then strZahl = strZahl.Replace(".", ",")    'Punkt in dt. Komma umwandeln
        If strZahl = "" Then Return False
        If Not IsNumeric(strZahl) Then Return False
        dblZahl = CDbl(strZahl)
        Return dblZahl > 0
    End Function
    ''' <summary>
    ''' The steps run in a fixed order: parse the current row, find the rate frame, validate the
    ''' input, check the range, confirm the threshold, compute the fee, then write back. Every
    ''' rejection calls Zeile_anzeigen for the row and leaves the position text unchanged.
    ''' </summary>
    Private Sub Satz_manuell_geaendert(intAnzahl As Integer, strEingabe As String)
        Dim strGebuehrposition As String, strKennung As String, dblSatz As Double, dblSatzNeu As Double
        Dim dblWert As Double, dblSchwelle As Double, dblMinimum As Double, dblMaximum As Double
        ' The row index was captured before BeginInvoke, so the row may no longer exist when this
        ' runs.
        If intAnzahl < 0 Or intAnzahl >= dgvGebuehren.Rows.Count Then Exit Sub
        strGebuehrposition = Me(intAnzahl)
        If Not Positionstext_lesen(strGebuehrposition, dblSatz, dblWert) Then
            Zeile_anzeigen(intAnzahl)
            Exit Sub
        End If
        strKennung = Gebuehrenname(strGebuehrposition)    'Welchen Rahmen der Satz nicht überschreiten darf.
        If Not Satzrahmen_suchen(strKennung, dblMinimum, dblMaximum, dblSchwelle) Then
            Zeile_anzeigen(intAnzahl)
            Exit Sub
        End If
        If Not Eingabe_als_Zahl(strEingabe, dblSatzNeu, True) Then
            MsgBox("Bitte geben Sie den Gebührensatz als Zahl ein (z.B. 1,5).", vbInformation, "QuanoBex: Gebührensatz")
            Zeile_anzeigen(intAnzahl)
            Exit Sub
        End If
        ' Rounding comes before the range check, so 2,504 is tested as 2,5.
        dblSatzNeu = Math.Round(dblSatzNeu, 2)
        If dblSatzNeu < dblMinimum Or dblSatzNeu > dblMaximum Then
            MsgBox("Der Gebührensatz muss zwischen " & Format(dblMinimum, "0.0#") & " und " & Format(dblMaximum, "0.0#") & " liegen.", vbInformation, "QuanoBex: Gebührensatz")
            Zeile_anzeigen(intAnzahl)
            Exit Sub
        End If
        ' Confirmation is asked only when the rate crosses the threshold. With a threshold of 1,3,
        ' going from 1,3 to 1,5 asks, while going from 1,5 to 1,8 does not.
        If dblSchwelle > 0 And dblSatzNeu > dblSchwelle And dblSatz <= dblSchwelle Then
            If Not Schwelle_bestaetigen(dblSchwelle, False) Then
                Zeile_anzeigen(intAnzahl)
                Exit Sub
            End If
        End If
        ' A result of 0 in dblWertGebuehr means no fee could be computed, and the row is not
        ' changed.
        Satzgebuehr_ermitteln(strKennung, dblWert, dblSatzNeu)    'Ergebnis wird in dblWertgebuehr zurückgegeben.
        If dblWertGebuehr = 0 Then
            Zeile_anzeigen(intAnzahl)
            Exit Sub
        End If
        ' The position text is rebuilt before the amount, and Neu_Rechnen then checks both against
        ' each other.
        Me(intAnzahl) = modSatzrahmen.Positionstext(strKennung, dblSatzNeu, dblWert)    'Positionstext mit dem manuell eingegebenen Gebührensatz
        PosBetrag(intAnzahl) = Format(dblWertGebuehr, "#,##0.00 €")
        Neu_Rechnen()
    End Sub
    ''' <summary>
    ''' Changes the value the fee is based on while keeping the row's current rate.
    ''' </summary>
    Private Sub Wert_manuell_geaendert(intAnzahl As Integer, strEingabe As String)
        Dim strGebuehrposition As String, strKennung As String
        Dim dblSatz As Double, dblWert As Double
        If intAnzahl < 0 Or intAnzahl >= dgvGebuehren.Rows.Count Then Exit Sub
        strGebuehrposition = Me(intAnzahl)
        ' Rows that Ist_Beratungsverguetung accepts only rewrite their position text here. No fee
        ' is computed in this branch and Neu_Rechnen is not called.
        If Ist_Beratungsverguetung(strGebuehrposition) Then
            ' An empty input removes the value from the text instead of being rejected.
            If Trim(strEingabe & "") = "" Then
                Me(intAnzahl) = Ohne_Wertangabe(strGebuehrposition)
            ElseIf Eingabe_als_Zahl(strEingabe, dblWert, False) Then
                Me(intAnzahl) = Ohne_Wertangabe(strGebuehrposition) & Wertangabe(Math.Round(dblWert, 2))
            Else
                MsgBox("Bitte geben Sie den Gegenstandswert als Zahl größer 0 ein oder lassen Sie das Feld leer.", vbInformation, "QuanoBex: Gegenstandswert")
                Zeile_anzeigen(intAnzahl)
            End If
        Else
            ' For all other rows the old value in dblWert is overwritten by the parsed input only
            ' when that input is valid.
            If Not Positionstext_lesen(strGebuehrposition, dblSatz, dblWert) Then
                Zeile_anzeigen(intAnzahl)
            ElseIf Not Eingabe_als_Zahl(strEingabe, dblWert, False) Then
                MsgBox("Bitte geben Sie den Gegenstandswert als Zahl größer 0 ein.", vbInformation, "QuanoBex: Gegenstandswert")
                Zeile_anzeigen(intAnzahl)
            Else
                ' Rounded to cents before the fee lookup, so the stored text and the computed fee
                ' use the same value.
                dblWert = Math.Round(dblWert, 2)
                strKennung = Gebuehrenname(strGebuehrposition)
                Satzgebuehr_ermitteln(strKennung, dblWert, dblSatz)
                If dblWertGebuehr = 0 Then
                    Zeile_anzeigen(intAnzahl)
                Else
                    Me(intAnzahl) = modSatzrahmen.Positionstext(strKennung, dblSatz, dblWert)
                    PosBetrag(intAnzahl) = Format(dblWertGebuehr, "#,##0.00 €")
                    Neu_Rechnen()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rows that Ist_Hebegebuehr or Ist_Bezugsgebuehr accept keep no manual amount. They show a
    ''' notice and go straight to Neu_Rechnen.
    ''' </summary>
    Private Sub Betrag_manuell_geaendert(intAnzahl As Integer)
        If intAnzahl < 0 Or intAnzahl >= dgvGebuehren.Rows.Count Then Exit Sub
        If Ist_Hebegebuehr(Me(intAnzahl)) Then    'Der Betrag darf für diese Regel nicht verändert werden.
            Hebegebuehr_Hinweis()
            Neu_Rechnen()
            Exit Sub
        End If
        Dim intZeile As Integer = Gebuehrenzeile_suchen(Me(intAnzahl))
        If Ist_Bezugsgebuehr(intZeile) Then    'Der Betrag darf für diese Regel nicht verändert werden.
            Bezugsgebuehr_Hinweis(intZeile)
            Neu_Rechnen()
            Exit Sub
        End If
        ' The amount is clamped first, with the threshold prompt enabled, and only then turned
        ' into a rate, so Satz_aus_Betrag always sees an amount inside the limits.
        Betrag_pruefen(intAnzahl, True)    'Höher als Mindestgebühr, niedriger als Höchstgebühr, unterhalb einer Schwelle?
        Satz_aus_Betrag(intAnzahl)    'wenn ein Satzrahmen vorliegt, wird der Satz verändert.
        Neu_Rechnen()
    End Sub
    ''' <summary>
    ''' Without this, the grid would raise its default error for a value it cannot convert.
    ''' Neu_Rechnen handles non-numeric amounts itself.
    ''' </summary>
    Private Sub dgvGebuehren_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvGebuehren.DataError
        e.ThrowException = False
    End Sub
    Private Sub Satz_aus_Betrag(intAnzahl As Integer)    'Wird eine Änderung des Betrages Einfluss auf den Gebührensatz haben? Wenn ein Satzrahmen vorliegt, wird der Satz verändert.
        Dim strGebuehrposition As String, strKennung As String
        Dim dblSatzNeu As Double, dblSatz As Double, dblBetrag As Double
        Dim dblWert As Double, dblMinimum As Double, dblMaximum As Double
        Dim dblNeuerBetrag As Double
        ' Exits quietly on any row that has no rate frame, so Neu_Rechnen can call this for every
        ' row.
        If intAnzahl < 0 Or intAnzahl >= dgvGebuehren.Rows.Count Then Exit Sub
        If Not IsNumeric(PosBetrag(intAnzahl)) Then Exit Sub
        strGebuehrposition = Me(intAnzahl)
        If Not Positionstext_lesen(strGebuehrposition, dblSatz, dblWert) Then Exit Sub
        strKennung = Gebuehrenname(Me(intAnzahl))    'Welchen Rahmen der Satz nicht überschreiten darf.
        ' dblBetrag here only receives the threshold and is overwritten later.
        If Not Satzrahmen_suchen(strKennung, dblMinimum, dblMaximum, dblBetrag) Then Exit Sub
        If dblMinimum = dblMaximum Then Exit Sub    'Die Gebühr hat einen festen Satz
        dblNeuerBetrag = Math.Round(CDbl(PosBetrag(intAnzahl)), 2)
        ' The fee at the current rate is computed first; an amount within half a cent of it keeps
        ' the rate unchanged.
        Satzgebuehr_ermitteln(strKennung, dblWert, dblSatz)
        If Math.Abs(dblWertGebuehr - dblNeuerBetrag) < 0.005 Then Exit Sub    '... wird der aktuell hinterlegte Satz als gleichwertig angesehen.
        ' The new rate is the amount divided by the fee at rate 1. With a 1-fold fee of 100,00 €
        ' and 153,33 € entered, 153,33 / 100 = 1,533, which rounds to 1,53.
        Satzgebuehr_ermitteln(strKennung, dblWert, 1)    'Wert für eine 1-fache Gebühr
        dblBetrag = dblWertGebuehr
        If dblBetrag <= 0 Then Exit Sub
        dblSatzNeu = Math.Round(dblNeuerBetrag / dblBetrag, 2)   'Austauschsatz berechnen
        ' Clamping keeps the rate inside the frame, even if Betrag_pruefen has been skipped.
        If dblSatzNeu < dblMinimum Then dblSatzNeu = dblMinimum
        If dblSatzNeu > dblMaximum Then dblSatzNeu = dblMaximum
        ' The fee is recomputed from the rounded rate, so the stored amount always matches the
        ' stored rate rather than the amount typed in.
        Satzgebuehr_ermitteln(strKennung, dblWert, dblSatzNeu)
        dblBetrag = dblWertGebuehr
        Me(intAnzahl) = modSatzrahmen.Positionstext(strKennung, dblSatzNeu, dblWert)
        PosBetrag(intAnzahl) = Format(dblBetrag, "#,##0.00 €")
        ' A message appears only when rounding the rate moved the amount. If the fee for 1,53
        ' comes back as 153,00 € after 153,33 € was entered, the user is told.
        If Math.Abs(dblBetrag - dblNeuerBetrag) < 0.005 Then Exit Sub    'Veränderung ohne weitere Konsequenzen
        MsgBox("Der eingegebene Betrag entspricht einem Gebührensatz von " & Format(dblSatzNeu, "0.0#") & "." & vbCrLf & "Der Betrag wurde an diesen Satz angepasst: " & Format(dblBetrag, "#,##0.00 €"), vbInformation, "QuanoBex RVG premium: Gebührensatz")
    End Sub
    Private Function Betrag_pruefen(intAnzahl As Integer, bolSchwellePruefen As Boolean) As Boolean    'Manuelle Eingabe des Betrages: Wird die Schwelle überschritten?, Wird einer der Rahmen verlassen?
        Dim dblBetrag As Double, dblMinimum As Double, dblMaximum As Double, dblSchwelle As Double
        ' True means kept or not checkable; False means the amount was replaced by a limit or by
        ' the threshold.
        If intAnzahl < 0 Or intAnzahl >= dgvGebuehren.Rows.Count Then Return True
        If Not IsNumeric(PosBetrag(intAnzahl)) Then Return True
        If Not Rahmen_ermitteln(intAnzahl, dblMinimum, dblMaximum, dblSchwelle) Then Return True
        dblBetrag = Math.Round(CDbl(PosBetrag(intAnzahl)), 2)
        If dblBetrag < dblMinimum Then
            MsgBox("Der Betrag unterschreitet die Mindestgebühr von " & Format(dblMinimum, "#,##0.00 €") & "." & vbCrLf & "Er wird auf die Mindestgebühr gesetzt.", vbInformation, "QuanoBex RVG premium: Gebührenrahmen")
            PosBetrag(intAnzahl) = Format(dblMinimum, "#,##0.00 €")
            Return False
        ElseIf dblBetrag > dblMaximum Then
            MsgBox("Der Betrag überschreitet die Höchstgebühr von " & Format(dblMaximum, "#,##0.00 €") & "." & vbCrLf & "Er wird auf die Höchstgebühr gesetzt.", vbInformation, "QuanoBex RVG premium: Gebührenrahmen")
            PosBetrag(intAnzahl) = Format(dblMaximum, "#,##0.00 €")
            Return False
        ElseIf bolSchwellePruefen And dblSchwelle > 0 And dblBetrag > dblSchwelle Then
            If Not Schwelle_bestaetigen(dblSchwelle, True) Then
                ' When the user declines, the amount is lowered to the threshold, not to the
                ' previous value.
                PosBetrag(intAnzahl) = Format(dblSchwelle, "#,##0.00 €")
                Return False
            End If
        End If
        ' Normalises the display, e.g. "1500" becomes "1.500,00 €" under a German culture; the
        ' comparison avoids rewriting an unchanged cell.
        If Not PosBetrag(intAnzahl) = Format(dblBetrag, "#,##0.00 €") Then PosBetrag(intAnzahl) = Format(dblBetrag, "#,##0.00 €")
        Return True
    End Function
    ''' <summary>
    ''' Returns the amount limits in euros. For positions with a rate frame, they are the fees at
    ''' the minimum and maximum rate, and the threshold is the fee at the threshold rate. Otherwise,
    ''' columns 1, 2 and 5 of the fee table row are used.
    ''' </summary>
    Private Function Rahmen_ermitteln(intAnzahl As Integer, ByRef dblUntergrenze As Double, ByRef dblObergrenze As Double, ByRef dblSchwelle As Double) As Boolean
        Dim strGebuehrposition As String, strKennung As String    'Gebührenname
        Dim dblSatz As Double, dblBetrag As Double, intZeile As Integer

        strGebuehrposition = Me(intAnzahl)
        dblSchwelle = 0
        ' The third value parsed from the position text is the value the fee is based on, passed
        ' on to Satzgebuehr_ermitteln.
        If Positionstext_lesen(strGebuehrposition, dblSatz, dblBetrag) Then    'Gebühr mit Satzrahmen
            strKennung = Gebuehrenname(strGebuehrposition)
            Dim dblMinimum As Double, dblMaximum As Double, dblSatzschwelle As Double
            If Not Satzrahmen_suchen(strKennung, dblMinimum, dblMaximum, dblSatzschwelle) Then
                Return False
            ElseIf dblMinimum = dblMaximum Then
                Return False
            End If
            Satzgebuehr_ermitteln(strKennung, dblBetrag, dblMinimum)
            dblUntergrenze = dblWertGebuehr
            Satzgebuehr_ermitteln(strKennung, dblBetrag, dblMaximum)
            dblObergrenze = dblWertGebuehr
            If dblSatzschwelle > 0 Then
                Satzgebuehr_ermitteln(strKennung, dblBetrag, dblSatzschwelle)
                dblSchwelle = dblWertGebuehr
            End If
            Return dblUntergrenze > 0 And dblObergrenze > 0
        End If
        If bolPflichtverteidiger Then Return False    'Pflichtverteidiger haben keinen Rahmen
        intZeile = Gebuehrenzeile_suchen(strGebuehrposition)
        ' If the text is not found directly, a trailing range such as " (40.00 € - 300.00 €)" is
        ' stripped and the lookup is retried.
        If intZeile < 0 Then intZeile = Gebuehrenzeile_suchen(System.Text.RegularExpressions.Regex.Replace(strGebuehrposition, " \([0-9.]+ € - [0-9.]+ €\)$", ""))
        If intZeile < 0 Then    'Nicht auffindbar. Dieser Fall dürfte nie eintreffen.
            Return False
        ElseIf Ist_Bruttogebuehr(intZeile) Then
            Return False
        ElseIf Not IsNumeric(objNeuGebuehren(intZeile, 1)) Or Not IsNumeric(objNeuGebuehren(intZeile, 2)) Then
            Return False
        End If
        dblUntergrenze = CDbl(objNeuGebuehren(intZeile, 1))
        dblObergrenze = CDbl(objNeuGebuehren(intZeile, 2))
        ' Equal or reversed limits also count as no frame, the same as a fixed rate above.
        If dblUntergrenze >= dblObergrenze Then Return False
        If IsNumeric(objNeuGebuehren(intZeile, 5)) Then dblSchwelle = CDbl(objNeuGebuehren(intZeile, 5))
        Return True
    End Function
    ''' <summary>
    ''' Returns the amount to compare with the given decBetrag. An unknown row gives back decBetrag;
    ''' a row with "NULL" in both limit columns and a numeric column 3 gives 0.
    ''' </summary>
    Friend Function Wahlanwalt_Hoechstgebuehr(intZeile As Integer, decBetrag As Decimal) As Decimal
        Dim intGebuehrenzeile As Integer = Gebuehrenzeile_suchen(Me(intZeile))
        If intGebuehrenzeile < 0 Then Return decBetrag
        If CStr(objNeuGebuehren(intGebuehrenzeile, 1)) = "NULL" AndAlso CStr(objNeuGebuehren(intGebuehrenzeile, 2)) = "NULL" AndAlso IsNumeric(objNeuGebuehren(intGebuehrenzeile, 3)) Then Return 0
        ' For the codes listed in column 4, the result comes from the loaded fee table using the
        ' minimum in column 1.
        Select Case CStr(objNeuGebuehren(intGebuehrenzeile, 4))
            Case "4142", "4143", "4144", "4145", "5116", "1000"
                If Not IsNumeric(objNeuGebuehren(intGebuehrenzeile, 1)) Then Return decBetrag
                Return clsGebuehrentabelle.Laden(clsGebuehrentabelle.Pfad(Systemordner, intRVG)).Wahlanwaltsgebuehr_zu_49(decBetrag, CDec(objNeuGebuehren(intGebuehrenzeile, 1)))
            Case Else
                If Not IsNumeric(objNeuGebuehren(intGebuehrenzeile, 2)) Then Return decBetrag
                ' Column 2 holds the maximum. Gross rows are converted to net, and the larger of
                ' that and decBetrag is returned: a maximum of 300 with 250 passed in gives 300,
                ' with 350 passed in gives 350.
                Dim dblBetrag As Double = CDbl(objNeuGebuehren(intGebuehrenzeile, 2))
                If Ist_Bruttogebuehr(intGebuehrenzeile) Then dblBetrag = Brutto_zu_Netto(dblBetrag)
                Return Math.Max(Math.Round(CDec(dblBetrag), 2), decBetrag)
        End Select
    End Function
    Private Function Pauschalgebuehr_Teil2_3(strText As String) As Boolean
        ' This prefix is tested before the other checks, so such texts return False even if
        ' VV_Teil would give 2.
        If strText.StartsWith("VV 2500 ") Then Return False
        If Ist_Beratungsverguetung(strText) Then Return True
        Select Case VV_Teil(strText)
            Case 2, 3
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Höhe der Gebührentabelle und die Lage der folgenden Elemente nach geänderten Zeilenhöhen anpassen
    ''' </summary>
    Private Sub Layout_anpassen()
        Position_anpassen(20)
    End Sub
    ''' <summary>
    ''' Puts the grid at the top left of the scrollable panel and sizes it to all its rows, then
    ''' places the label below it.
    ''' </summary>
    Private Sub Position_anpassen(intAbstand As Integer)
        Dim intTop As Integer, intZeilenhoehe As Integer
        ' Clearing the minimum scroll size only when the expenses panel is hidden drops a scroll
        ' area that is no longer needed.
        If Not panelAuslagen.Visible AndAlso PanelBerechnung.AutoScrollMinSize <> Size.Empty Then PanelBerechnung.AutoScrollMinSize = Size.Empty
        With dgvGebuehren
            ' AutoScrollPosition is zero or negative while the panel is scrolled, so the grid
            ' moves with the panel's content.
            .Left = Px(20) + PanelBerechnung.AutoScrollPosition.X
            .Top = Px(15) + PanelBerechnung.AutoScrollPosition.Y    'Anzeigeposition des ersten Eintrags
        End With
        For Each dgvZeile As DataGridViewRow In dgvGebuehren.Rows
            intTop += dgvZeile.Height
        Next
        ' The grid is as tall as the header plus all rows, so it never scrolls itself. For
        ' example, a header of 30 and five rows of 22 give 30 + 110 + 2 = 142.
        dgvGebuehren.Height = dgvGebuehren.ColumnHeadersHeight + intTop + 2    'Zeilen plus Kopfabstand
        ' Mono keeps the scroll offset from a time the grid was smaller, so the first rows stay
        ' hidden; making row 0 current scrolls back to the top.
        If dgvGebuehren.VerticalScrollingOffset <> 0 AndAlso dgvGebuehren.Rows.Count > 0 Then
            ' The current cell is saved and put back, so the jump to row 0 does not move the
            ' user's selection.
            Dim objZelle As DataGridViewCell = dgvGebuehren.CurrentCell
            dgvGebuehren.CurrentCell = dgvGebuehren.Rows(0).Cells(1)
            dgvGebuehren.CurrentCell = objZelle
        End If
        ' This is the bottom edge of the grid; the label starts 12 scaled units below it.
        intZeilenhoehe = dgvGebuehren.Top + dgvGebuehren.Height
        lblRegelverguetung.SetBounds(dgvGebuehren.Left, intZeilenhoehe + Px(12), dgvGebuehren.Width, Px(40))
        PanelBerechnung.Invalidate(True)
    End Sub
    ''' <summary>
    ''' Recomputes every total from the grid, and is the final step of every manual edit. The
    ''' reconciliation steps run first, because they can change rows that the sums then read.
    ''' </summary>
    Public Sub Neu_Rechnen()
        Dim txtBoxGesamtbetrag As New TextBox, radSelektor As New RadioButton
        Dim intGebuehr As Integer
        Dim dblRechnungssumme As Double, dblGesamtsumme As Double, strWortlaut As String
        ' Commits an open edit, so the value being typed is included in the sums.
        If dgvGebuehren.IsCurrentCellInEditMode Then dgvGebuehren.EndEdit()
        Erhoehungen_abgleichen()
        Bezugsgebuehren_abgleichen()
        Anrechnungen_abgleichen()
        Angelegenheit_Titel_aktualisieren()
        ' All sums start from zero here; when a row is invalid, only dblAktuelleSumme is restored
        ' from dblSumme.
        dblAktuelleSumme = 0
        dblPauschalenbasis = 0
        dblAktuelleSumme_Ermittlungsverfahren = 0
        dblAktuelleSumme_Hauptverfahren = 0
        ' The loop stops at the smaller of intGebuehrenAnzahl and the grid's row count.
        For intGebuehr = 0 To intGebuehrenAnzahl - 1
            If intGebuehr >= dgvGebuehren.Rows.Count Then Continue For
            ' Credit rows are added to the total only. They are neither checked nor counted in the
            ' flat-rate base or the subtotals.
            If Ist_Anrechnungszeile(intGebuehr) Then
                If IsNumeric(PosBetrag(intGebuehr)) Then dblAktuelleSumme += CDbl(PosBetrag(intGebuehr))
            ElseIf IsNumeric(PosBetrag(intGebuehr)) Then
                ' Each row is clamped and its rate re-derived before its amount is summed, so the
                ' sums use corrected values.
                Betrag_pruefen(intGebuehr, False)    'Höher als Mindestgebühr, niedriger als Höchstgebühr, unterhalb einer Schwelle?
                Satz_aus_Betrag(intGebuehr)    'wenn ein Satzrahmen vorliegt, wird der Satz verändert.
                dblAktuelleSumme += CDbl(PosBetrag(intGebuehr))
                dblPauschalenbasis += CDbl(PosBetrag(intGebuehr))
                If bolPauschale_Ermittlungsverfahren Then
                    If intPauschale_Ermittlungsverfahren = 1 Then
                        ' Which subtotal a row joins depends on the text of its Grundzeile:
                        ' "Ermittl.-Verf." or "Behörde" there puts the row into the investigation
                        ' subtotal.
                        If InStr(Me(Grundzeile(intGebuehr)), "Ermittl.-Verf.") > 0 Or InStr(Me(Grundzeile(intGebuehr)), "Behörde") > 0 Then
                            dblAktuelleSumme_Ermittlungsverfahren += CDbl(PosBetrag(intGebuehr))
                        ElseIf intPauschale_Hauptverfahren > 0 Then    '... und für das Hauptverfahren
                            dblAktuelleSumme_Hauptverfahren += CDbl(PosBetrag(intGebuehr))
                        End If
                    ElseIf intPauschale_Hauptverfahren > 0 Then
                        dblAktuelleSumme_Hauptverfahren += CDbl(PosBetrag(intGebuehr))
                    End If
                Else    'Wenn keine Pauschale für das Ermittlungsverfahren gilt, wird kein Betrag vorgehalten.
                    dblAktuelleSumme_Ermittlungsverfahren = 0
                    dblAktuelleSumme_Hauptverfahren = 0
                End If
            Else
                ' A non-numeric amount stops the whole run before any display is updated, and
                ' bolAbbruch tells callers that it stopped.
                MsgBox("In die Gebührenfelder darf nur eine Zahl eingetragen werden." & vbNewLine & "Bitte korrigieren Sie dies.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühren")
                dblAktuelleSumme = dblSumme
                bolAbbruch = True
                Exit Sub
            End If
        Next intGebuehr
        dblSumme = dblAktuelleSumme
        ' A positive agreed-fee sum replaces the statutory sum for the invoice.
        dblRechnungssumme = If(dblVerguetungsvereinbarungSumme > 0, dblVerguetungsvereinbarungSumme, dblSumme)
        txtSumme.Text = Format(dblRechnungssumme, "#,##0.00 €")
        SummeSteuerpflichtig()
        ' VAT is computed on fees plus taxable expenses together, and non-taxable items are added
        ' after it. If Umsatzsteuer_ermitteln returns 199,50 for 1.050, then 1.050 + 199,50 + 20
        ' non-taxable gives 1.269,50.
        dblGesamtsumme = dblRechnungssumme + dblAuslagenSteuerpflichtig + Umsatzsteuer_ermitteln(dblRechnungssumme + dblAuslagenSteuerpflichtig) + dblSonstigesNichtSteuerpflichtig
        txtSummeTotal.Text = Format(dblGesamtsumme, "#,##0.00 €")
        Rechnung_gesamt_anzeigen(dblGesamtsumme, dblVorschuss_Summe)
        ' The label names the matter only when there is more than one.
        strWortlaut = If(Angelegenheiten_Anzahl > 1, " der Angelegenheit", "")
        lblSumme.Text = "Summe" & strWortlaut & " ohne Auslagen und Steuern"
        If dblVorschuss_Summe > 0 Then
            lblSummeTotal.Text = "Summe" & strWortlaut & " mit Auslagen und Steuern" & vbNewLine & "(nicht berücksichtigt: " & Format(dblVorschuss_Summe, "#,##0.00") & " € Vorschuss)"
        Else
            lblSummeTotal.Text = "Summe" & strWortlaut & " mit Auslagen und Steuern"
        End If
        ' These refreshes depend on the new sums, so they must stay after the totals are written.
        Endbetrag_Layout()
        Verguetungsart_Schalter_aktualisieren()
        Anrechnung_Hinweis_aktualisieren()
        Regelverguetung_anzeigen()
        Parteien_beschriften()
        Hinweise_aktualisieren()
        Einsteiger_aktualisieren()
        Reiterwerte_aktualisieren()
    End Sub
    ''' <summary>
    ''' Builds one entry per grid row, in grid order, for the standard-fee calculation. Each row
    ''' becomes a reduction, an increase or a fee.
    ''' </summary>
    Friend Function Regelzeilen() As List(Of clsRegelzeile)
        Dim lstRegelzeilen As New List(Of clsRegelzeile), intGebuehr As Integer, strText As String, objRegelzeile As clsRegelzeile
        For intGebuehr = 0 To Math.Min(intGebuehrenAnzahl, dgvGebuehren.Rows.Count) - 1
            strText = Me(intGebuehr)
            ' A non-numeric amount becomes 0. Kennung holds the grid row itself, not its text.
            objRegelzeile = New clsRegelzeile With {.Betrag = If(IsNumeric(PosBetrag(intGebuehr)), CDec(CDbl(PosBetrag(intGebuehr))), 0D), .Kennung = dgvGebuehren.Rows(intGebuehr)}
            ' The row's Tag is tested first, so a reduction row is never read as an increase or a
            ' fee.
            If TypeOf dgvGebuehren.Rows(intGebuehr).Tag Is clsKuerzungszeile Then    'Kürzungszeile
                objRegelzeile.Art = Regelzeilenart.Kuerzung
                Dim basis As DataGridViewRow = CType(dgvGebuehren.Rows(intGebuehr).Tag, clsKuerzungszeile).Basis
                ' The fee type is taken from the base row only while that row is still in a grid
                ' (Index >= 0).
                If basis IsNot Nothing AndAlso basis.Index >= 0 Then objRegelzeile.Gebuehrenart = Gebuehrenart_der_Zeile(Me(basis.Index))
            ElseIf Ist_Erhoehung(strText) Then    '1008-Erhöhungszeile
                objRegelzeile.Art = Regelzeilenart.Erhoehung
                objRegelzeile.Weitere = Anzahl_lesen(strText)
                objRegelzeile.Teilwert = CDec(Teilwert_lesen(strText))
            Else    'Wird als Gebühr berechnet
                objRegelzeile.Art = Regelzeilenart.Gebuehr
                objRegelzeile.VVNummer = VV_Nummer(strText)
                objRegelzeile.Gebuehrenart = Gebuehrenart_der_Zeile(strText)
                Dim dblSatz As Double, dblWert As Double
                ' Rate and value are filled only for non-credit rows whose text parses with a
                ' positive value; otherwise they keep their defaults.
                If Not Ist_Anrechnungszeile(intGebuehr) AndAlso Positionstext_lesen(strText, dblSatz, dblWert) AndAlso dblWert > 0 Then
                    objRegelzeile.Satz = CDec(dblSatz)
                    objRegelzeile.Wert = CDec(dblWert)
                End If
            End If
            lstRegelzeilen.Add(objRegelzeile)
        Next intGebuehr
        Return lstRegelzeilen
    End Function
    Private Function Gebuehrenart_der_Zeile(strText As String) As String
        Dim intZeile As Integer = Gebuehrenzeile_suchen(Gebuehrenname(strText))
        ' Column 8 of the fee table row gives the fee type; an unknown row or an empty cell gives
        ' "".
        If intZeile < 0 OrElse objNeuGebuehren(intZeile, 8) Is Nothing Then Return ""
        Return (CStr(objNeuGebuehren(intZeile, 8))).Trim
    End Function
    ''' <summary>
    ''' Returns the same list that was passed to modRegelverguetung.Regelverguetung_berechnen, so
    ''' any changes that routine makes to the entries reach the caller.
    ''' </summary>
    Friend Function Regelverguetung_berechnen() As List(Of clsRegelzeile)
        Dim lstRegelzeilen As List(Of clsRegelzeile) = Regelzeilen()
        Call modRegelverguetung.Regelverguetung_berechnen(lstRegelzeilen, clsGebuehrentabelle.Laden(clsGebuehrentabelle.Pfad(Systemordner, intRVG)), intRVG)
        Return lstRegelzeilen
    End Function
End Class
