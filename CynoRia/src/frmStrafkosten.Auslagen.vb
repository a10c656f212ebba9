' Computes the expense items of this form from its text boxes: copy costs, file-sending fees,
' kilometre costs, other transport, absence money per trip and further amounts, picking the rates
' by the value of intRVG (2004, 2013, 2021 or 2025). Most input handlers check or convert the
' text, store the derived amount in a form-level field such as dblKopiekosten, dblDateiversendung,
' dblFahrtkostenRA, dblAndereVerkehrsmittel or dbl7006, and show it with two decimals. They then
' call Neu_Rechnen, which rebuilds the totals from those fields. Trips are kept as rows of
' lvReisekosten whose fourth column holds the amount per trip, and Reisekostensumme_schreiben
' re-adds that column after each add, edit or delete. The Begründung buttons hide their frame and
' pass "Begründung" to Auslagen_ermitteln.
Imports s2industries.ZUGFeRD

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the copy count and its cost from the four count boxes, then calls Neu_Rechnen.
    ''' Pricing is tiered: the first 50 pages cost dblKopienBis50 each and every further page costs
    ''' dblKopienUeber50. For example, 70 pages cost 20 × dblKopienUeber50 + 50 × dblKopienBis50.
    ''' For an intRVG value outside the listed cases nothing is computed and dblKopiekosten keeps
    ''' its old value.
    ''' </summary>
    Private Sub Kopieauslagen_schreiben()
        Select Case intRVG
            Case 2004
                Dim intKopienInsgesamt As Integer
                Dim intKopienBisProzess As Integer = 0
                Dim intKopienAnUndAbProzess As Integer = 0
                Dim intEntscheidungen As Integer = 0
                Dim intAnzahlAnlagen As Integer = 0
                ' Empty boxes count as 0. Other text is converted implicitly to Integer, so
                ' non-numeric text raises a conversion exception.
                If txt7000_1a.Text <> "" Then intKopienBisProzess = txt7000_1a.Text
                ' Only pages beyond the first 100 in the 7000_1b and 7000_1c boxes are charged,
                ' because of the subtraction here and the clamp to 0 below. For example, 130 gives
                ' 30 and 80 gives 0.
                If txt7000_1b.Text <> "" Then intKopienAnUndAbProzess = txt7000_1b.Text - 100
                If txt7000_1c.Text <> "" Then intEntscheidungen = txt7000_1c.Text - 100
                If txt7000_1d.Text <> "" Then intAnzahlAnlagen = txt7000_1d.Text
                If intKopienAnUndAbProzess < 0 Then intKopienAnUndAbProzess = 0
                If intEntscheidungen < 0 Then intEntscheidungen = 0
                intKopienInsgesamt = intKopienBisProzess + intKopienAnUndAbProzess + intEntscheidungen + intAnzahlAnlagen
                txtKopienInsgesamt.Text = intKopienInsgesamt

                Select Case intKopienInsgesamt
                    ' The string "50" is converted to a number for this comparison, so pages are
                    ' compared numerically.
                    Case Is <= "50"
                        dblKopiekosten = intKopienInsgesamt * dblKopienBis50
                    Case Is > 50
                        ' From here intKopienInsgesamt holds only the count above 50.
                        ' txtKopienInsgesamt was written before this point, so it still shows the
                        ' full count.
                        intKopienInsgesamt = intKopienInsgesamt - 50
                        dblKopiekosten = intKopienInsgesamt * dblKopienUeber50
                        dblKopiekosten = dblKopiekosten + 50 * dblKopienBis50
                End Select

                txtKopieKosten.Text = Format(dblKopiekosten, "#,##0.00")
                Call Neu_Rechnen()
            ' These variants keep black-and-white and colour pages apart. Each kind has its own
            ' 50-page tiers, and both costs are added into dblKopiekosten.
            Case 2013, 2021, 2025
                Dim intKopienInsgesamt As Integer
                Dim intKopienBisProzess As Integer = 0
                Dim intKopienAnUndAbProzess As Integer = 0
                Dim intEntscheidungen As Integer = 0
                Dim intAnzahlAnlagen As Integer = 0
                Dim intKopienBisProzess_farbig As Integer = 0
                Dim intKopienAnUndAbProzess_farbig As Integer = 0
                Dim intEntscheidungen_farbig As Integer = 0
                Dim intAnzahlAnlagen_farbig As Integer = 0
                Dim intKopienInsgesamt_farbig As Integer
                Dim intDifferenz As Integer

                If txt7000_1a.Text <> "" Then intKopienBisProzess = txt7000_1a.Text
                If txt7000_1a_farbig.Text <> "" Then intKopienBisProzess_farbig = txt7000_1a_farbig.Text

                ' The free 100 pages are shared between the two kinds: black-and-white pages use
                ' them first, and any remainder is taken off the colour count. For example, 60
                ' black-and-white and 70 colour give a difference of 40, so 30 colour pages and 0
                ' black-and-white pages are charged. Empty or non-numeric text in either box
                ' raises a conversion exception here.
                If txt7000_1b.Text >= 100 Then
                    intKopienAnUndAbProzess = txt7000_1b.Text - 100
                    ' The Double from CDbl is rounded when it is stored in the Integer.
                    intKopienAnUndAbProzess_farbig = CDbl(txt7000_1b_farbig.Text)
                ElseIf txt7000_1b.Text < 100 Then
                    intKopienAnUndAbProzess = 0
                    intDifferenz = 100 - txt7000_1b.Text
                    intKopienAnUndAbProzess_farbig = txt7000_1b_farbig.Text - intDifferenz
                End If
                ' The clamp stops the colour count going negative when the unused free pages
                ' exceed it, e.g. 30 black-and-white and 20 colour give 20 − 70, which becomes 0.
                If intKopienAnUndAbProzess_farbig < 0 Then intKopienAnUndAbProzess_farbig = 0

                ' The decision pages share their first 100 pages between black-and-white and
                ' colour in the same way as the 7000_1b pair.
                If txt7000_1c.Text >= 100 Then
                    intEntscheidungen = txt7000_1c.Text - 100
                    intEntscheidungen_farbig = CDbl(txt7000_1c_farbig.Text)
                ElseIf txt7000_1c.Text < 100 Then
                    intEntscheidungen = 0
                    intDifferenz = 100 - txt7000_1c.Text
                    intEntscheidungen_farbig = txt7000_1c_farbig.Text - intDifferenz
                End If

                If intEntscheidungen_farbig < 0 Then intEntscheidungen_farbig = 0

                If txt7000_1d.Text <> "" Then intAnzahlAnlagen = txt7000_1d.Text
                If txt7000_1d_farbig.Text <> "" Then intAnzahlAnlagen_farbig = txt7000_1d_farbig.Text

                intKopienInsgesamt = intKopienBisProzess + intKopienAnUndAbProzess + intEntscheidungen + intAnzahlAnlagen
                txtKopienInsgesamt.Text = intKopienInsgesamt
                intKopienInsgesamt_farbig = intKopienBisProzess_farbig + intKopienAnUndAbProzess_farbig + intEntscheidungen_farbig + intAnzahlAnlagen_farbig
                txtKopienInsgesamt_farbig.Text = intKopienInsgesamt_farbig
                Select Case intKopienInsgesamt
                    Case Is <= "50"
                        dblKopiekosten = intKopienInsgesamt * dblKopienBis50
                    Case Is > 50
                        intKopienInsgesamt = intKopienInsgesamt - 50
                        dblKopiekosten = intKopienInsgesamt * dblKopienUeber50
                        dblKopiekosten = dblKopiekosten + 50 * dblKopienBis50
                End Select

                ' Colour pages are priced on top of the black-and-white amount. The first 50 cost
                ' dblKopienBis50_farbig each and the rest dblKopienUeber50_farbig each.
                Select Case intKopienInsgesamt_farbig
                    Case Is <= "50"
                        dblKopiekosten = dblKopiekosten + intKopienInsgesamt_farbig * dblKopienBis50_farbig

                    Case Is > 50
                        intKopienInsgesamt_farbig = intKopienInsgesamt_farbig - 50
                        dblKopiekosten = dblKopiekosten + intKopienInsgesamt_farbig * dblKopienUeber50_farbig
                        dblKopiekosten = dblKopiekosten + 50 * dblKopienBis50_farbig
                End Select

                txtKopieKosten.Text = Format(dblKopiekosten, "#,##0.00")
                Call Neu_Rechnen()
        End Select
    End Sub

    ''' <summary>
    ''' With every count at 0, the clamps leave all charged counts at 0, so for the handled intRVG
    ''' values dblKopiekosten becomes 0 before Neu_Rechnen runs.
    ''' </summary>
    Private Sub cmdVerwerfenKopien_Click(sender As Object, e As EventArgs) Handles cmdVerwerfenKopien.Click
        txt7000_1a.Text = 0
        txt7000_1b.Text = 0
        txt7000_1c.Text = 0
        txt7000_1d.Text = 0

        txt7000_1a_farbig.Text = 0
        txt7000_1b_farbig.Text = 0
        txt7000_1c_farbig.Text = 0
        txt7000_1d_farbig.Text = 0
        Call Kopieauslagen_schreiben()
    End Sub

    Private Sub cmd7000_1_Begruendung_Click(sender As Object, e As EventArgs) Handles cmd7000_1_Begruendung.Click
        fr7000.Visible = False
        Call Auslagen_ermitteln("Begründung")
    End Sub

    ''' <summary>
    ''' Empty text becomes 0, and the text is passed through Kopiezahl_pruefen and written back into
    ''' the box. Under 2004 the fee is only the count times dblDateiversendungskosten. Later
    ''' variants go through Dateiversendung_pruefen, which also adds the data-carrier part.
    ''' </summary>
    Private Sub txt7000_2_Leave(sender As Object, e As EventArgs) Handles txt7000_2.Leave
        Select Case intRVG
            Case 2004
                Dim strText As String

                If txt7000_2.Text = "" Then txt7000_2.Text = 0

                strText = txt7000_2.Text
                Call Kopiezahl_pruefen(strText) 'Die Kopiezahl wird geprüft.
                txt7000_2.Text = strText

                ' Rejected text is reset to 0 and the focus is put back. Exit Sub skips
                ' Neu_Rechnen, so the totals keep the previous fee until a valid value is entered.
                If Not IsNumeric(strText) Then
                    MsgBox("Hier ist nur die Eingabe von Zahlen zulässig.", MsgBoxStyle.Information, "QuanoBex RVG premium: Dateiversendungspauschale")
                    txt7000_2.Text = 0
                    txt7000_2.Focus()
                    Exit Sub
                End If

                ' For example, 3 files give 3 × dblDateiversendungskosten.
                dblDateiversendung = dblDateiversendungskosten * txt7000_2.Text
                txtDateiversendung.Text = Format(dblDateiversendung, "#,##0.00")
            Case 2013, 2021, 2025
                If txt7000_2.Text = "" Then txt7000_2.Text = 0

                Dim strText As String = txt7000_2.Text
                Call Kopiezahl_pruefen(strText)
                txt7000_2.Text = strText
                If Not IsNumeric(strText) Then
                    MsgBox("Hier ist nur die Eingabe von Zahlen zulässig.", MsgBoxStyle.Information, "QuanoBex RVG premium: Dateiversendungspauschale")
                    txt7000_2.Text = 0
                    txt7000_2.Focus()
                    Exit Sub
                End If
                Call Dateiversendung_pruefen()
        End Select
        Call Neu_Rechnen()
    End Sub

    ''' <summary>
    ''' dblDateiversendung is the sum of two parts: the count in txt7000_2 times
    ''' dblDateiversendungskosten_2013, plus the count in txt7000_2_Arbeitsgang times
    ''' dblDatentraeger_2013. txtDateiversendung shows only the first part and txtArbeitsgang the
    ''' second. Both boxes must hold numeric text. The caller runs Neu_Rechnen afterwards.
    ''' </summary>
    Private Sub Dateiversendung_pruefen()
        dblDateiversendung = 0
        dblDateiversendung = dblDateiversendungskosten_2013 * txt7000_2.Text
        txtDateiversendung.Text = Format(dblDateiversendung, "#,##0.00")

        txtArbeitsgang.Text = Format(dblDatentraeger_2013 * txt7000_2_Arbeitsgang.Text, "#,##0.00")
        dblDateiversendung = dblDateiversendung + dblDatentraeger_2013 * txt7000_2_Arbeitsgang.Text
    End Sub

    ''' <summary>
    ''' Applies the same checks as txt7000_2 to the second count and then recomputes the same
    ''' two-part sum as Dateiversendung_pruefen. Under 2004 nothing is computed and only Neu_Rechnen
    ''' runs.
    ''' </summary>
    Private Sub txt7000_2_Arbeitsgang_Leave(sender As Object, e As EventArgs) Handles txt7000_2_Arbeitsgang.Leave
        Select Case intRVG
            Case 2013, 2021, 2025
                If txt7000_2_Arbeitsgang.Text = "" Then txt7000_2_Arbeitsgang.Text = 0

                Dim strText As String = txt7000_2_Arbeitsgang.Text
                Call Kopiezahl_pruefen(strText)
                txt7000_2_Arbeitsgang.Text = strText
                If Not IsNumeric(strText) Then
                    MsgBox("Hier ist nur die Eingabe von Zahlen zulässig.", MsgBoxStyle.Information, "QuanoBex RVG premium: Dateiversendungspauschale")
                    txt7000_2_Arbeitsgang.Text = 0
                    txt7000_2_Arbeitsgang.Focus()
                    Exit Sub
                End If
                dblDateiversendung = 0
                dblDateiversendung = dblDateiversendungskosten_2013 * txt7000_2.Text
                txtDateiversendung.Text = Format(dblDateiversendung, "#,##0.00")

                txtArbeitsgang.Text = Format(dblDatentraeger_2013 * txt7000_2_Arbeitsgang.Text, "#,##0.00")
                dblDateiversendung = dblDateiversendung + dblDatentraeger_2013 * txt7000_2_Arbeitsgang.Text
            Case 2004
        End Select
        Call Neu_Rechnen()
    End Sub

    ''' <summary>
    ''' Clears both counts, both shown amounts and the stored fee together, so the boxes and
    ''' dblDateiversendung agree before the totals are rebuilt.
    ''' </summary>
    Private Sub cmdDateiversendungverwerfen_Click(sender As Object, e As EventArgs) Handles cmdDateiversendungverwerfen.Click
        txt7000_2.Text = 0
        txtDateiversendung.Text = 0
        txt7000_2_Arbeitsgang.Text = 0
        txtArbeitsgang.Text = 0
        dblDateiversendung = 0
        Call Neu_Rechnen()
    End Sub

    Private Sub cmd7000_2_Begruendung_Click(sender As Object, e As EventArgs) Handles cmd7000_2_Begruendung.Click
        fr7000_2.Visible = False
        Call Auslagen_ermitteln("Begründung")
    End Sub

    ''' <summary>
    ''' Blank text becomes "0" before the numeric check that follows, so emptying a box counts as
    ''' zero instead of being rejected.
    ''' </summary>
    Private Sub Leer_ist_null(ByVal tb As Windows.Forms.TextBox)
        If tb.Text.Trim = "" Then
            tb.Text = "0"
        End If
    End Sub

    ''' <summary>
    ''' Unchecking rb7001 also raises this handler. If rb7002 is then the checked one, the amount is
    ''' zeroed and its box is disabled, so a disabled box never carries an amount into Neu_Rechnen.
    ''' </summary>
    Private Sub rb7001_CheckedChanged(sender As Object, e As EventArgs) Handles rb7001.CheckedChanged
        If rb7001.Checked = True Then
            txt7001.Enabled = True
            txt7001.Focus()
        ElseIf rb7002.Checked = True Then
            txt7001.Text = 0
            txt7001.Enabled = False
        End If
        Call Neu_Rechnen()
    End Sub

    Private Sub txt7001_Enter(sender As Object, e As EventArgs) Handles txt7001.Enter
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7001)
    End Sub

    Private Sub txt7001_MouseUp(sender As Object, e As Windows.Forms.MouseEventArgs) Handles txt7001.MouseUp
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7001)
    End Sub
    ''' <summary>
    ''' If ZahlPruefen returns a value below 0, the input is rejected: the box is reset to 0, the
    ''' focus returns and no recalculation runs. Otherwise the text is reformatted with two decimals
    ''' and group separators.
    ''' </summary>
    Private Sub txt7001_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt7001.LostFocus
        Dim hf As New clsHilfsfunktionen
        Dim dblZahl As Double
        Call Leer_ist_null(txt7001)
        dblZahl = hf.ZahlPruefen(txt7001.Text)
        If dblZahl >= 0 Then
            dblZahl = txt7001.Text
            txt7001.Text = Format(dblZahl, "#,##0.00")
            Call Neu_Rechnen()
        Else
            txt7001.Text = 0
            txt7001.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' In both states the 7001_E amount is zeroed and rb7002_E is selected. Only the flag
    ''' bolPauschale_Ermittlungsverfahren and the frame's Enabled state follow the box.
    ''' </summary>
    Private Sub chk7001_2_Ermittlungsverfahren_CheckedChanged(sender As Object, e As EventArgs) Handles chk7001_2_Ermittlungsverfahren.CheckedChanged
        If chk7001_2_Ermittlungsverfahren.Checked = True Then
            bolPauschale_Ermittlungsverfahren = True
            txt7001_E.Text = 0
            rb7002_E.Checked = True
            fr_7001_2_Ermittlungsverfahren.Enabled = True
        Else
            bolPauschale_Ermittlungsverfahren = False
            txt7001_E.Text = 0
            rb7002_E.Checked = True
            fr_7001_2_Ermittlungsverfahren.Enabled = False
        End If

        Call Neu_Rechnen()
    End Sub

    ''' <summary>
    ''' Applies the same rule to the 7001_E pair as rb7001 does to its own pair: the amount is
    ''' zeroed and the box disabled once rb7002_E is chosen.
    ''' </summary>
    Private Sub rb7001_E_CheckedChanged_(sender As Object, e As EventArgs) Handles rb7001_E.CheckedChanged
        If rb7001_E.Checked = True Then
            txt7001_E.Enabled = True
            txt7001_E.Focus()
        ElseIf rb7002_E.Checked = True Then
            txt7001_E.Text = 0
            txt7001_E.Enabled = False
        End If
        Call Neu_Rechnen()
    End Sub

    Private Sub txt7001_E_Enter(sender As Object, e As EventArgs) Handles txt7001_E.Enter
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7001_E)
    End Sub

    Private Sub txt7001_E_MouseUp(sender As Object, e As Windows.Forms.MouseEventArgs) Handles txt7001_E.MouseUp
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7001_E)
    End Sub
    ''' <summary>
    ''' Uses the same acceptance rule as txt7001, with a result below 0 from ZahlPruefen meaning
    ''' rejection.
    ''' </summary>
    Private Sub txt7001_E_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt7001_E.LostFocus
        Dim hf As New clsHilfsfunktionen
        Dim dblZahl As Double
        Call Leer_ist_null(txt7001_E)
        dblZahl = hf.ZahlPruefen(txt7001_E.Text)
        If dblZahl >= 0 Then
            dblZahl = txt7001_E.Text
            txt7001_E.Text = Format(dblZahl, "#,##0.00")
            Call Neu_Rechnen()
        Else
            txt7001_E.Text = 0
            txt7001_E.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Calls no recalculation itself. Zeroing and Neu_Rechnen happen only in the CheckedChanged
    ''' handlers of the controls whose state these assignments actually change.
    ''' </summary>
    Private Sub cmd7001_7002_Verwerfen_Click(sender As Object, e As EventArgs) Handles cmd7001_7002_Verwerfen.Click
        rb7002.Checked = True
        rb7002_E.Checked = True
        chk7001_2_Ermittlungsverfahren.Checked = False
    End Sub

    Private Sub cmd7001_Begruendung_Click(sender As Object, e As EventArgs) Handles cmd7001_Begruendung.Click
        fr7001_7002.Visible = False
        Call Auslagen_ermitteln("Begründung")
    End Sub

    Private Sub txt7003_km_Enter(sender As Object, e As EventArgs) Handles txt7003_km.Enter
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7003_km)
    End Sub

    Private Sub cmd7003_Begruendung_Click(sender As Object, e As EventArgs) Handles cmd7003_Begruendung.Click
        fr7003_7006.Visible = False
        Call Auslagen_ermitteln("Begründung")
    End Sub

    ''' <summary>
    ''' Changes made while the box has no focus run the full check and recalculation. Typed input
    ''' is checked when the box loses the focus. Writing the rounded value back can raise
    ''' TextChanged and re-enter this handler.
    ''' </summary>
    Private Sub txt7003_km_TextChanged(sender As Object, e As EventArgs) Handles txt7003_km.TextChanged
        If Not txt7003_km.Focused Then Call txt7003_km_LostFocus(sender, e)
    End Sub

    Private Sub txt7003_km_MouseUp(sender As Object, e As Windows.Forms.MouseEventArgs) Handles txt7003_km.MouseUp
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7003_km)
    End Sub

    ''' <summary>
    ''' Kilometres are rounded up to whole numbers before the rate is applied. For example, 12.3
    ''' becomes 13, and the amount is 13 × the rate. Under 2004 and 2013 the rate is dbl7003; under
    ''' 2021 and 2025 it is dbl7003_2021.
    ''' </summary>
    Private Sub txt7003_km_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt7003_km.LostFocus
        Dim hf As New clsHilfsfunktionen
        Dim dblZahl As Double
        Call Leer_ist_null(txt7003_km)
        dblZahl = hf.ZahlPruefen(txt7003_km.Text)
        If dblZahl >= 0 Then
            dblZahl = txt7003_km.Text
            dblZahl = Math.Ceiling(dblZahl)
            ' Writing the rounded value back changes the text, which raises TextChanged (see the
            ' summary above that handler).
            txt7003_km.Text = dblZahl
            'Zunächst wird der Betrag ermittelt.
            Select Case intRVG
                Case 2004
                    dblFahrtkostenRA = dbl7003 * dblZahl
                Case 2013
                    dblFahrtkostenRA = dbl7003 * dblZahl
                Case 2021, 2025
                    dblFahrtkostenRA = dbl7003_2021 * dblZahl
            End Select
            txt7003_Betrag.Text = Format(dblFahrtkostenRA, "#,##0.00")
            Call Neu_Rechnen()
        Else
            txt7003_km.Text = 0
            txt7003_km.Focus()
            Exit Sub
        End If

    End Sub

    Private Sub txt7004_Betrag_Enter(sender As Object, e As EventArgs) Handles txt7004_Betrag.Enter
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7004_Betrag)
    End Sub

    Private Sub txt7004_Betrag_MouseUp(sender As Object, e As Windows.Forms.MouseEventArgs) Handles txt7004_Betrag.MouseUp
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7004_Betrag)
    End Sub
    ''' <summary>
    ''' Keeps the accepted amount in dblAndereVerkehrsmittel, which Neu_Rechnen reads. A rejected
    ''' value resets only the box and leaves the field as it was.
    ''' </summary>
    Private Sub txt7004_Betrag_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt7004_Betrag.LostFocus
        Dim hf As New clsHilfsfunktionen
        Dim dblZahl As Double
        Call Leer_ist_null(txt7004_Betrag)
        dblZahl = hf.ZahlPruefen(txt7004_Betrag.Text)
        If dblZahl >= 0 Then
            dblAndereVerkehrsmittel = txt7004_Betrag.Text
            txt7004_Betrag.Text = Format(dblAndereVerkehrsmittel, "#,##0.00")
            Call Neu_Rechnen()
        Else
            txt7004_Betrag.Text = 0
            txt7004_Betrag.Focus()
            Exit Sub
        End If
    End Sub


    Private Sub txtAbwesenheit_Enter(sender As Object, e As EventArgs) Handles txtAbwesenheit.Enter
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txtAbwesenheit)
    End Sub

    Private Sub txtAbwesenheit_MouseUp(sender As Object, e As Windows.Forms.MouseEventArgs) Handles txtAbwesenheit.MouseUp
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txtAbwesenheit)
    End Sub
    ''' <summary>
    ''' This handler only forces results of 0 or below from ZahlPruefen to 0 and does not
    ''' recalculate. The hours take effect only when a trip is added or edited.
    ''' </summary>
    Private Sub txtAbwesenheit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAbwesenheit.LostFocus
        Dim hf As New clsHilfsfunktionen
        Dim dblZahl As Double
        Call Leer_ist_null(txtAbwesenheit)
        dblZahl = hf.ZahlPruefen(txtAbwesenheit.Text)
        If dblZahl <= 0 Then
            txtAbwesenheit.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Adds a trip row with four columns: description, hours as typed, foreign surcharge, and
    ''' total. The surcharge is half the absence money when chkAuslandszuschlag is ticked and 0
    ''' otherwise. For example, absence money of 40 gives 20.00 and 60.00 in the current number
    ''' format.
    ''' </summary>
    Private Sub cmdHinzufuegen_Click(sender As Object, e As EventArgs) Handles cmdHinzufuegen.Click
        Dim lvResist As New ListViewItem 'Diese Variable wird als Listview-Objekt interpretiert.
        If txtReisebeschreibung.Text = "" Then
            MsgBox("Das Feld Reisebeschreibung ist nicht gefüllt.", MsgBoxStyle.Information, "QuanoBex: Reisekosten")
            Exit Sub
        End If
        ' Must run before the columns are filled, because it sets dblAbwesenheitsgeld from the
        ' hours.
        Call Reisekosten_ermitteln()
        lvResist.Text = txtReisebeschreibung.Text 'Zunächst wird der Beschreibungstext eingetragen.
        With lvResist
            Dim dblZuschlag As Double
            .SubItems.Add(txtAbwesenheit.Text)
            If chkAuslandszuschlag.Checked = True Then dblZuschlag = dblAbwesenheitsgeld * 0.5
            .SubItems.Add(Format(dblZuschlag, "#,##0.00"))
            .SubItems.Add(Format(dblZuschlag + dblAbwesenheitsgeld, "#,##0.00"))
        End With

        lvReisekosten.Items.Add(lvResist)
        lvResist = Nothing

        Call Reisekostensumme_schreiben()
    End Sub

    ''' <summary>
    ''' Maps the hours to one of three rates for each intRVG value: up to 4, above 4 up to 8, and
    ''' above 8, with 0 or less giving 0. For example, 6 hours under 2021 give dbl7005_2_2021. Other
    ''' intRVG values leave dblAbwesenheitsgeld unchanged.
    ''' </summary>
    Private Sub Reisekosten_ermitteln()
        ' The hours are compared without rounding, so 4.5 hours fall in the second band. Text
        ' that is not numeric raises an exception here.
        Dim dblStunden = CDbl(txtAbwesenheit.Text)
        Select Case intRVG
            Case 2004
                Select Case dblStunden
                    Case Is <= 0
                        dblAbwesenheitsgeld = 0
                    Case Is <= 4
                        dblAbwesenheitsgeld = dbl7005_1
                    Case Is <= 8
                        dblAbwesenheitsgeld = dbl7005_2
                    Case Is > 8
                        dblAbwesenheitsgeld = dbl7005_3
                End Select
            Case 2013
                Select Case dblStunden
                    Case Is <= 0
                        dblAbwesenheitsgeld = 0
                    Case Is <= 4
                        dblAbwesenheitsgeld = dbl7005_1_2013
                    Case Is <= 8
                        dblAbwesenheitsgeld = dbl7005_2_2013
                    Case Is > 8
                        dblAbwesenheitsgeld = dbl7005_3_2013
                End Select
            Case 2021, 2025
                Select Case dblStunden
                    Case Is <= 0
                        dblAbwesenheitsgeld = 0
                    Case Is <= 4
                        dblAbwesenheitsgeld = dbl7005_1_2021
                    Case Is <= 8
                        dblAbwesenheitsgeld = dbl7005_2_2021
                    Case Is > 8
                        dblAbwesenheitsgeld = dbl7005_3_2021
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the sum from column 3 of every row instead of adjusting it, so adding, editing and
    ''' deleting all end in the same consistent total. An empty list gives 0. The formatted column
    ''' text is converted back to Double, so it relies on the same current culture that formatted
    ''' it.
    ''' </summary>
    Private Sub Reisekostensumme_schreiben()
        Dim i As Integer
        Dim lvIt As New ListViewItem
        i = 0

        dblAbwesenheitsgeldSumme = 0

        '################################################################
        'Sammeln der Werte in dblAbwesenheitsgeldSumme.
        For i = 0 To lvReisekosten.Items.Count - 1
            lvIt = lvReisekosten.Items(i)
            dblAbwesenheitsgeldSumme = dblAbwesenheitsgeldSumme + lvIt.SubItems(3).Text
            lvIt = Nothing
        Next
        '################################################################
        txtAbwesenheitsgeldSumme.Text = Format(dblAbwesenheitsgeldSumme, "#,##0.00")

        ' Resetting the entry fields here leaves an empty entry area after each add, edit or
        ' delete.
        txtAbwesenheit.Text = 0
        chkAuslandszuschlag.Checked = False
        txtReisebeschreibung.Text = ""
        Call Neu_Rechnen()
    End Sub

    ''' <summary>
    ''' Overwrites the first selected row with the current entry fields, using the same column
    ''' layout and surcharge rule as cmdHinzufuegen. It needs both a selection and a description,
    ''' and stops with a message otherwise.
    ''' </summary>
    Private Sub cmdBearbeiten_Click(sender As Object, e As EventArgs) Handles cmdBearbeiten.Click
        Dim intPosition As Integer 'Wird später zur Bearbeitung eines bestimmten Eintrags benötigt.
        If lvReisekosten.SelectedItems.Count > 0 Then 'Derjenige Eintrag, der markiert wurde, wird ermittelt.
            intPosition = lvReisekosten.SelectedItems.Item(0).Index
        Else
            MsgBox("Es ist keine Reise markiert.", MsgBoxStyle.Information, "QuanoBex: Reise bearbeiten")
            Exit Sub
        End If
        If txtReisebeschreibung.Text = "" Then 'Wenn keine Reisebeschreibung eingetragen ist...
            MsgBox("Es ist keine Reisebeschreibung eingetragen.", MsgBoxStyle.Information, "QuanoBex: Reise bearbeiten")
            Exit Sub
        End If

        Call Reisekosten_ermitteln()
        lvReisekosten.Items.Item(intPosition).Text = txtReisebeschreibung.Text 'Zunächst wird der Beschreibungstext eingetragen.
        With lvReisekosten.Items.Item(intPosition)
            Dim dblZuschlag As Double
            .SubItems(1).Text = txtAbwesenheit.Text
            If chkAuslandszuschlag.Checked = True Then dblZuschlag = dblAbwesenheitsgeld * 0.5
            .SubItems(2).Text = Format(dblZuschlag, "#,##0.00")
            .SubItems(3).Text = Format(dblZuschlag + dblAbwesenheitsgeld, "#,##0.00")
        End With
        Call Reisekostensumme_schreiben()
    End Sub

    ''' <summary>
    ''' Only the first selected row is removed. The sum is then rebuilt from the rows that remain.
    ''' </summary>
    Private Sub cmdLoeschen_Click(sender As Object, e As EventArgs) Handles cmdLoeschen.Click
        If lvReisekosten.SelectedItems.Count > 0 Then 'Wenn eine Reise markiert wurde...
            lvReisekosten.SelectedItems.Item(0).Remove() '...wird die markierte Reise gelöscht.
        Else
            MsgBox("Es ist keine Reise markiert.", MsgBoxStyle.Information, "QuanoBex: Reise löschen")
            Exit Sub
        End If

        txtReisebeschreibung.Text = ""
        txtAbwesenheit.Text = 0
        Call Reisekostensumme_schreiben()
    End Sub

    ''' <summary>
    ''' Loads the first selected row back into the entry fields for editing. A surcharge text that
    ''' converts to a number above 0 ticks chkAuslandszuschlag.
    ''' </summary>
    Private Sub lvReisekosten_ItemActivate(sender As Object, e As EventArgs) Handles lvReisekosten.ItemActivate
        txtReisebeschreibung.Text = lvReisekosten.SelectedItems.Item(0).Text
        txtAbwesenheit.Text = lvReisekosten.SelectedItems.Item(0).SubItems(1).Text
        If lvReisekosten.SelectedItems.Item(0).SubItems(2).Text > 0 Then
            chkAuslandszuschlag.Checked = True
        Else
            chkAuslandszuschlag.Checked = False
        End If
    End Sub

    Private Sub txt7006_Betrag_Enter(sender As Object, e As EventArgs) Handles txt7006_Betrag.Enter
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7006_Betrag)
    End Sub

    Private Sub txt7006_Betrag_MouseUp(sender As Object, e As Windows.Forms.MouseEventArgs) Handles txt7006_Betrag.MouseUp
        Dim hf As New clsHilfsfunktionen
        Call hf.TextMarkieren(txt7006_Betrag)
    End Sub
    ''' <summary>
    ''' Keeps the accepted amount in dbl7006 for Neu_Rechnen and uses the same acceptance rule as
    ''' the other amount boxes.
    ''' </summary>
    Private Sub txt7006_Betrag_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt7006_Betrag.LostFocus
        Dim hf As New clsHilfsfunktionen
        Dim dblZahl As Double
        Call Leer_ist_null(txt7006_Betrag)
        dblZahl = hf.ZahlPruefen(txt7006_Betrag.Text)
        If dblZahl >= 0 Then
            dbl7006 = txt7006_Betrag.Text
            txt7006_Betrag.Text = Format(dbl7006, "#,##0.00")
            Call Neu_Rechnen()
        Else
            txt7006_Betrag.Text = 0
            txt7006_Betrag.Focus()
            Exit Sub
        End If
    End Sub

End Class
