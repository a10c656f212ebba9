''' <summary>
''' Computes the payout from the state treasury for appointed counsel from a clsPKHAbzugEingabe and
''' returns both the amounts and an ordered list of display lines in a clsPKHAbzugErgebnis. The
''' gross § 49 fee is capped by the § 15a total, which is the regular fee minus the credited
''' business fee and other credits, plus VAT, less § 58 payments. Counselling-aid fees with their
''' VAT and § 47 advances are then subtracted. USt and Zeile are the shared helpers, every VAT
''' amount uses e.UStSatz, and all rounding goes through Runden.
''' </summary>
Public Module modPKHAbzug
    ''' <summary>
    ''' German culture makes rates and values print with comma decimals and dot grouping in the line
    ''' texts.
    ''' </summary>
    Private Readonly ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.GetCultureInfo("de-DE")

    ''' <summary>
    ''' Berechnet die Zahlung aus der Staatskasse (§§ 45, 49 RVG) unter Begrenzung auf den
    ''' Gesamtbetrag nach § 15a RVG abzüglich Zahlungen (§ 58 Abs. 2 RVG), mit Anrechnung der
    ''' Geschäftsgebühr (Vorbem. 3 Abs. 4 VV RVG), Abzug der Beratungshilfe und der Vorschüsse (§ 47 RVG).
    ''' </summary>
    Public Function PKH_Abzug_berechnen(e As clsPKHAbzugEingabe, objTabelle As clsGebuehrentabelle) As clsPKHAbzugErgebnis
        Dim r As New clsPKHAbzugErgebnis
        ' For example, UStSatz 19 gives "19 % Umsatzsteuer" and 7.5 gives "7,5 % Umsatzsteuer".
        Dim strUStSatzText As String = e.UStSatz.ToString("0.##", ci) & " % Umsatzsteuer"

        r.Brutto49 = e.Netto49 + USt(e.Netto49, e.UStSatz)

        Dim strGgText As String = ""
        ' The business fee is credited only when a VV number is given and something was actually
        ' received. Otherwise GgNetto stays 0 and no credit line is added.
        If e.GgNummer <> "" AndAlso e.GgErhalten > 0 Then
            Dim decGgFiktiv As Decimal

            ' For numbers starting with 2302, half of GgBetrag is credited, capped by
            ' GgHoechstbetrag when that is positive. For example, 300 gives 150, which is cut to
            ' 100 when the cap is 100.
            If e.GgNummer.StartsWith("2302") Then
                decGgFiktiv = Runden(e.GgBetrag * 0.5D)
                If e.GgHoechstbetrag > 0 Then decGgFiktiv = Math.Min(decGgFiktiv, e.GgHoechstbetrag)
                strGgText = "zur Hälfte"
            ElseIf e.GgSatz > 0 AndAlso e.GgWert > 0 Then
                ' Half the rate, at most 0.75, is applied to the table fee for GgWert. A rate of
                ' 1.3 gives 0.65, and a rate of 2.5 gives 1.25, which is capped to 0.75.
                r.GgSatz = Math.Min(e.GgSatz * 0.5D, 0.75D)
                decGgFiktiv = Runden(r.GgSatz * objTabelle.Grundgebuehr(e.GgWert, False))
                strGgText = r.GgSatz.ToString("0.0###", ci) & " aus " & e.GgWert.ToString("#,##0.00", ci) & " €"
            Else
                ' Without a rate and a value, the credit falls back to half of GgBetrag with no
                ' cap.
                decGgFiktiv = Runden(e.GgBetrag * 0.5D)
                strGgText = "zur Hälfte"
            End If

            ' The credit never exceeds what was received. For example, a computed 200 with 150
            ' received credits 150 and appends the note.
            r.GgNetto = Math.Min(decGgFiktiv, e.GgErhalten)
            If r.GgNetto < decGgFiktiv Then strGgText &= ", höchstens der gezahlte Betrag"
        End If
        ' If the credits exceed Netto13 this goes negative, and Hoechstbetrag then ends up 0.
        Dim decZwischensumme As Decimal = e.Netto13 - r.GgNetto - e.AnrechnungNetto

        r.Gesamtbetrag15a = decZwischensumme + USt(decZwischensumme, e.UStSatz)
        ' The cap on the payout after § 58 payments, floored at 0. For example, a total of 1190
        ' less 400 paid leaves 790.
        r.Hoechstbetrag = Math.Max(r.Gesamtbetrag15a - e.Zahlungen58, 0)

        Zeile(r, "Regelvergütung §§ 13, 50 RVG, netto", e.Netto13)
        If r.GgNetto > 0 Then Zeile(r, "anzurechnen: Geschäftsgebühr Nr. " & e.GgNummer & " VV, " & strGgText & " (Vorbem. 3 Abs. 4 VV RVG)", -r.GgNetto)
        If e.AnrechnungNetto > 0 Then Zeile(r, "anzurechnen: " & e.AnrechnungText, -e.AnrechnungNetto)
        If r.GgNetto > 0 OrElse e.AnrechnungNetto > 0 Then Zeile(r, "Zwischensumme", decZwischensumme)
        ' Recomputes the same rounded VAT that went into Gesamtbetrag15a, so the listed lines add
        ' up to the total.
        Zeile(r, strUStSatzText, USt(decZwischensumme, e.UStSatz))
        Zeile(r, "Gesamtbetrag (§ 15a Abs. 1 RVG)", r.Gesamtbetrag15a, True)
        If e.Zahlungen58 > 0 Then
            Zeile(r, "abzüglich Vorschüsse und sonstige Zahlungen (§ 58 Abs. 2 RVG)", -e.Zahlungen58)
            Zeile(r, "höchstens aus der Staatskasse (§ 58 Abs. 2 S. 2 RVG)", r.Hoechstbetrag, True)
        End If

        ' The payout before deductions is the smaller of the gross § 49 fee and the cap. For
        ' example, a gross fee of 1000 against a cap of 790 gives a Minderung58 of 210.
        Dim decAuszahlungBrutto As Decimal = Math.Min(r.Brutto49, r.Hoechstbetrag)
        r.Minderung58 = r.Brutto49 - decAuszahlungBrutto
        Zeile(r, "Vergütung §§ 45, 49 RVG mit Umsatzsteuer", r.Brutto49)

        If r.Minderung58 > 0 Then
            Zeile(r, "Minderung nach § 58 Abs. 2 RVG (Gesamtbetrag nach § 15a überschritten)", -r.Minderung58)
        End If

        ' Fee 2501 counts in full and fee 2503 at half before Runden. The VAT on their sum is
        ' deducted as well.
        r.BeratungshilfeNetto = e.Beratungshilfe2501 + Runden(e.Beratungshilfe2503 * 0.5D)
        r.BeratungshilfeUSt = USt(r.BeratungshilfeNetto, e.UStSatz)

        If e.Beratungshilfe2501 > 0 Then Zeile(r, "abzüglich Beratungshilfe: Beratungsgebühr Nr. 2501 VV, voll, netto", -e.Beratungshilfe2501)
        If e.Beratungshilfe2503 > 0 Then Zeile(r, "abzüglich Beratungshilfe: Geschäftsgebühr Nr. 2503 VV, zur Hälfte (Anm. Abs. 2), netto", -Runden(e.Beratungshilfe2503 * 0.5D))
        If r.BeratungshilfeNetto > 0 Then Zeile(r, strUStSatzText & " darauf", -r.BeratungshilfeUSt)
        If e.Vorschuesse47 > 0 Then Zeile(r, "abzüglich Vorschüsse aus der Staatskasse (§ 47 RVG)", -e.Vorschuesse47)

        ' Not floored at zero, so deductions larger than the capped amount give a negative payout.
        r.Zahlbetrag = decAuszahlungBrutto - r.BeratungshilfeNetto - r.BeratungshilfeUSt - e.Vorschuesse47
        ' The room left under the cap beyond the gross § 49 fee. For example, a cap of 1500 and a
        ' gross fee of 1000 leave 500, and the result is 0 once the cap cuts the fee.
        r.WeitereVerguetung = Math.Max(r.Hoechstbetrag - r.Brutto49, 0)
        Zeile(r, "aus der Staatskasse zu zahlen", r.Zahlbetrag, True)
        Zeile(r, "verbleibender Anspruch auf weitere Vergütung (§ 50 RVG)", r.WeitereVerguetung, True)

        Return r
    End Function

    ''' <summary>
    ''' Umsatzsteuer auf einen Nettobetrag, gerundet.
    ''' </summary>
    Private Function USt(decNetto As Decimal, decSatz As Decimal) As Decimal
        ' The rate is a percent, so 100 net at 19 gives 19, after Runden.
        Return Runden(decNetto * decSatz / 100D)
    End Function

    ''' <summary>
    ''' Fügt eine Ergebniszeile hinzu.
    ''' </summary>
    Private Sub Zeile(r As clsPKHAbzugErgebnis, strText As String, decBetrag As Decimal, Optional bolSumme As Boolean = False)
        ' Lines are appended, so the order of the Zeile calls above is the order of r.Zeilen.
        r.Zeilen.Add(New clsPKHAbzugZeile With {.Text = strText, .Betrag = decBetrag, .Summe = bolSumme})
    End Sub
End Module
