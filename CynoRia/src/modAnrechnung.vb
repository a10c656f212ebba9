Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' § 58 Abs. 1 RVG (bis 30.04.2013)
''' </summary>
Public Class clsAnrechnung58
    Public Property Titel As String = ""  ' bei mehreren Auftraggebern
    Public Property Vorbereitend As Boolean  ' Vorbereitungs-/Hauptsacheverf.
    Public Property Gebuehren As Decimal
    Public Property Hoechstgebuehren As Decimal
    Public Property Zahlungen As Decimal
    Public ReadOnly Property DoppelteGebuehren As Decimal
        Get
            Return 2 * Gebuehren
        End Get
    End Property
    Public ReadOnly Property Grenze As Decimal
        Get
            ' The limit is the smaller of twice the fees and the maximum fees.
            Return Math.Min(DoppelteGebuehren, Hoechstgebuehren)
        End Get
    End Property
    Public ReadOnly Property Anrechnung As Decimal
        Get
            ' The credit is only what the fees plus payments exceed the limit by, clamped to 0 and
            ' to the fees themselves. Example: fees 300, maximum 500, payments 250 gives limit 500
            ' and credit 300 + 250 - 500 = 50.
            Return Math.Min(Gebuehren, Math.Max(0, Gebuehren + Zahlungen - Grenze))
        End Get
    End Property
End Class

''' <summary>
''' Regel zur Anrechnung einer Verfahrensgebühr, die in einer anderen Instanz oder einem anderen Verfahrensabschnitt bereits angefallen ist.
''' </summary>
Public Class clsAnrechnungsregel

    ''' <summary>
    ''' VV-Nummer(n) der bei der Berechnung zu streichenden nachfolgenden Verfahrensgebühr(en)
    ''' </summary>
    Public Property Ziele As New List(Of String)
    ''' <summary>
    ''' Nummer des Verfahrensabschnitts, dessen Gebühren insgesamt angerechnet werden (in der Regel für eine TE, sonst 0)
    ''' </summary>
    Public Property GesamtTeil As Integer
    ''' <summary>
    ''' VV-Nummer der anzurechnenden Verfahrensgebühr
    ''' </summary>
    Public Property Quelle As String = ""
    Public Property Bezeichnung As String = ""
    Public Property Art As Anrechnungsart
    ''' <summary>
    ''' Anzurechnender Anteil (bei Spezialregelungen noch irrelevant)
    ''' </summary>
    Public Property Anteil As Decimal = 1
    Public Property AnteilText As String = "1"
    Public Property Hoechstsatz As Decimal?
    Public Property Hoechstbetrag As Decimal?
    ''' <summary>
    ''' Fundstelle (meist " § 15 Abs. 5 Satz 1, Abs. 2 Satz 2 RVG")
    ''' </summary>
    Public Property Fundstelle As String = ""
    ''' <summary>
    ''' Hinweistext (bislang nicht vom Programm verwendet)
    ''' </summary>
    Public Property Hinweis As String = ""

    ''' <summary>
    ''' entspricht diese Regel der angegebenen Gebühren-Nummer?
    ''' </summary>
    Public Function GiltFuer(strVVNummer As String) As Boolean
        ' An empty or missing number never matches.
        If String.IsNullOrEmpty(strVVNummer) Then
            Return False
        ElseIf GesamtTeil > 0 Then
            ' For a whole-section rule Ziele is ignored, and the VV number matches by its section.
            Return VVTeil(strVVNummer) = GesamtTeil
        Else
            Return Ziele.Contains(strVVNummer)
        End If
    End Function

End Class

Public Module modAnrechnung

    ''' <summary>
    ''' Fixed German culture, so numbers are formatted the same on every system.
    ''' </summary>
    Private ReadOnly ci As CultureInfo = CultureInfo.GetCultureInfo("de-DE")

    ' Die Dictionaries enthalten VV-Nummern, die bei der Implementierung der Anrechnung im Programm "zusammengefasst" werden.
    ' Die Werte liefern die Nummer der Hauptgebühr und den "wahren" Regel-Text (z.B. Berufung)...
    Private ReadOnly dicMehrvergleich As New Dictionary(Of String, Tuple(Of String, String)) From {
       {"3101", Tuple.Create("3100", "1. Instanz")},
       {"3201", Tuple.Create("3200", "Berufung / Beschwerde Abschnitt 3.2.1")},
       {"3207", Tuple.Create("3206", "Revision")},
       {"3209", Tuple.Create("3208", "Revision – beim BGH zugelassener Anwalt")},
       {"3301", Tuple.Create("3300", "erstinstanzlich vor dem Obergericht")},
       {"3503", Tuple.Create("3502", "Rechtsbeschwerde")},
       {"3505", Tuple.Create("3504", "Beschwerde gegen die Nichtzulassung der Berufung")},
       {"3507", Tuple.Create("3506", "Beschwerde gegen die Nichtzulassung der Revision")},
       {"3509", Tuple.Create("3508", "Nichtzulassungsbeschwerde Revision – beim BGH zugelassener Anwalt")}
    }
    ' ... und bei Terminsregelungen nur den "wahren" Regel-Text (z.B. Berufung)
    Private ReadOnly dicTermin As New Dictionary(Of String, String) From {
        {"3104", "1. Instanz"},
        {"3202", "Berufung"},
        {"3210", "Revision"}
    }

    Public Function Ist_Terminsregel(r As clsAnrechnungsregel) As Boolean
        Return r IsNot Nothing AndAlso r.Art = Anrechnungsart.Spezial AndAlso dicTermin.ContainsKey(r.Quelle)
    End Function

    Public Function Ist_bekannte_Sonderregel(r As clsAnrechnungsregel) As Boolean
        ' True for a special rule whose source is listed in either dictionary.
        Return r IsNot Nothing AndAlso r.Art = Anrechnungsart.Spezial AndAlso (dicTermin.ContainsKey(r.Quelle) OrElse dicMehrvergleich.ContainsKey(r.Quelle))
    End Function

    ''' <summary>
    ''' Rückgabe der Gebühr, auf die sich die Spezialanrechnung bezieht (sofern im Programm generell hinterlegt)
    ''' </summary>
    Public Function Hauptgebuehr(r As clsAnrechnungsregel) As String
        If r Is Nothing Then
            Return ""
        ElseIf dicMehrvergleich.ContainsKey(r.Quelle) Then
            ' The additional-claims fee is mapped to its main fee, e.g. 3101 to 3100.
            Return dicMehrvergleich(r.Quelle).Item1
        Else
            Return r.Quelle
        End If
    End Function

    ''' <summary>
    ''' Example: "3101" gives "1. Instanz (Nr. 3100 / 3101 VV)".
    ''' </summary>
    Public Function Verfahrenstext(r As clsAnrechnungsregel) As String
        If r Is Nothing Then
            Return ""
        ElseIf dicMehrvergleich.ContainsKey(r.Quelle) Then
            Return dicMehrvergleich(r.Quelle).Item2 & " (Nr. " & dicMehrvergleich(r.Quelle).Item1 & " / " & r.Quelle & " VV)"
        ElseIf dicTermin.ContainsKey(r.Quelle) Then
            Return dicTermin(r.Quelle) & " (Nr. " & r.Quelle & " VV)"
        Else
            Return "Nr. " & r.Quelle & " VV"
        End If
    End Function

    ''' <summary>
    ''' Wenn bereits die gesamte Gebühr anzurechnen ist, kann auch auf Basis des abgerechneten Bruttobetrags angerechnet werden.
    ''' Ist dies nicht der Fall, geht es letztlich immer um Eurobeträge - auch der freigestellte Satz ist nur Mittel zum Zweck.
    ''' </summary>
    Public Function Anrechnung_berechnen(e As clsAnrechnungseingabe, decZielbetrag As Decimal, objTabelle As clsGebuehrentabelle) As clsAnrechnungsergebnis
        Dim res As New clsAnrechnungsergebnis
        Dim r As clsAnrechnungsregel = e.Regel

        Dim decBetrag As Decimal
        If r Is Nothing Then
            ' Without a rule the amount is deducted in full, only rounded.
            decBetrag = Runden(e.Betrag)

        Else
            Select Case r.Art
                Case Anrechnungsart.Satz   ' bisherige Instanz (VV 3500) / Abschnitt 3.2.1 (VV 3200)
                    ' Base fee for e.Wert. It serves both as the base for the rate cap and for
                    ' deriving the rate back from a billed amount.
                    Dim decKappungsbetrag As Decimal = objTabelle.Grundgebuehr(e.Wert, False)
                    If e.AbgerechneterBetrag Then    ' bereits abgerechneten Betrag anrechnen
                        decBetrag = Runden(e.Betrag * r.Anteil)
                        If r.Hoechstsatz IsNot Nothing Then
                            ' Example: base 500 and Hoechstsatz 0.75 give a cap of 375. A billed
                            ' 650 at share 0.5 is 325 and stays below it.
                            Dim decKappung As Decimal = Runden(decKappungsbetrag * r.Hoechstsatz.Value)
                            If decBetrag > decKappung Then
                                decBetrag = decKappung
                                res.Gekappt = True
                                res.AnrechnungsSatz = r.Hoechstsatz.Value
                            End If
                        End If
                        If Not res.Gekappt AndAlso decKappungsbetrag > 0 Then
                            ' The rate is derived back from the amount and kept to three decimals,
                            ' and the check avoids dividing by zero. When capped, the rate is
                            ' already Hoechstsatz. Example: 325 / 500 = 0.65.
                            res.AnrechnungsSatz = Math.Round(decBetrag / decKappungsbetrag, 3, MidpointRounding.AwayFromZero)
                        End If
                    Else
                        ' Here the rate is primary and the amount follows from it. Example: 1.3 *
                        ' 0.5 = 0.65, so with a base fee of 500 the credit is 325.
                        Dim decAnrechnungssatz As Decimal = e.Satz * r.Anteil
                        If r.Hoechstsatz IsNot Nothing AndAlso decAnrechnungssatz > r.Hoechstsatz.Value Then
                            decAnrechnungssatz = r.Hoechstsatz.Value
                            res.Gekappt = True
                        End If
                        res.AnrechnungsSatz = decAnrechnungssatz
                        decBetrag = Runden(decKappungsbetrag * decAnrechnungssatz)
                    End If

                Case Anrechnungsart.Spezial  ' Details unten
                    If e.AbgerechneterBetrag Then
                        ' A billed amount is taken as it is, without the difference calculation.
                        decBetrag = Runden(e.Betrag)
                    ElseIf Ist_Terminsregel(r) Then  ' Terminsgebühr mit nicht rechtshängigen Ansprüchen
                        ' Differenzgebühr aus Grundsatz-Anrechnung (VV 3100-Text) nach "gesamtem Gegenstand" und "nicht rechtshängiges Mehr"
                        res.Gesamtbetrag = Runden(objTabelle.Grundgebuehr(e.Wert + e.Wert2, False) * e.Satz)
                        res.Grundbetrag = Runden(objTabelle.Grundgebuehr(e.Wert, False) * e.Satz)
                        decBetrag = res.Gesamtbetrag - res.Grundbetrag
                    Else  ' Verfahrensgebühr mit § 15 Abs. 3
                        ' Credit equals the combined fee minus this amount, so only the share
                        ' above the fee on the value in dispute is deducted.
                        res.Grundbetrag = Runden(objTabelle.Grundgebuehr(e.Wert, False) * e.Satz)  ' auf rechtshängige Forderung entfallende Gebühr
                        ' Abrechnung der festen Grundgebühr (des Mehrvergleichs) usw. - aber der individuelle Satz! - auf die nicht rechtshängige Forderung
                        Dim decZweitgebuehr As Decimal = Runden(objTabelle.Grundgebuehr(e.Wert2, False) * e.Satz2)
                        ' die kleinere der beiden Anrechnungen:
                        Dim decBegrenzung As Decimal = Runden(objTabelle.Grundgebuehr(e.Wert + e.Wert2, False) * Math.Max(e.Satz, e.Satz2))
                        res.Gesamtbetrag = res.Grundbetrag + decZweitgebuehr
                        If res.Gesamtbetrag > decBegrenzung Then
                            res.Gesamtbetrag = decBegrenzung
                            res.Gekappt = True
                        End If
                        decBetrag = res.Gesamtbetrag - res.Grundbetrag
                    End If

                Case Anrechnungsart.Beratung  ' Beratungsgebühr, anteilig nach gemeinsamem Wert
                    Dim decAnteil As Decimal = 1
                    ' The share applies only when the common value is positive and smaller than
                    ' the advice value. Otherwise the whole fee is credited. Example: 3,000 of
                    ' 10,000 gives 0.3.
                    If e.BeratungWert > 0 AndAlso e.GemeinsamerWert > 0 AndAlso e.GemeinsamerWert < e.BeratungWert Then
                        decAnteil = e.GemeinsamerWert / e.BeratungWert
                    End If
                    decBetrag = Runden(e.Betrag * decAnteil * r.Anteil)

                Case Else    ' feste Gebühr / Betrag (z.B. Ratenzahlung)
                    decBetrag = Runden(e.Betrag * r.Anteil)
                    If r.Hoechstbetrag IsNot Nothing AndAlso decBetrag > r.Hoechstbetrag.Value Then
                        decBetrag = r.Hoechstbetrag.Value
                        res.Gekappt = True
                    End If

            End Select

        End If
        ' Differences and reversed payments can become negative. A credit is never below 0.
        If decBetrag < 0 Then decBetrag = 0  ' bei zu stornierender Vorschuss-Zahlung

        ' The credit never exceeds the target amount. A negative target gives a credit of 0.
        If decBetrag > decZielbetrag Then
            ' Anrechnung auf den Zielbetrag begrenzt
            decBetrag = Math.Max(decZielbetrag, 0)
            res.AufZielBegrenzt = True
        End If
        res.Betrag = decBetrag
        ' Built after all caps, because the text reads Gekappt, Gesamtbetrag and Grundbetrag from
        ' the result.
        res.Text = Rechnungstext(e, res, decZielbetrag)
        Return res
    End Function

    ''' <summary>
    ''' Abgleich nach § 15a Abs. 2 RVG zwischen der Summe mehrerer Anrechnungen
    ''' (nach Gebührensatz bzw. nach Höchstbetrag) und der jeweiligen Obergrenze
    ''' </summary>
    Public Function Abgleich_15a(lst As IEnumerable(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)), decZielwert As Decimal, intRechnungsversion As Integer,
                                 fnTabelle As Func(Of Integer, clsGebuehrentabelle)) As clsAbgleich15a
        ' Before invoice version 2021 there is no reconciliation, and Nothing is returned.
        If intRechnungsversion < 2021 Then Return Nothing
        Dim lstRahmen As New List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis))
        Dim lstBetrag As New List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis))
        For Each x In lst
            Dim r As clsAnrechnungsregel = x.Item1.Regel
            If r Is Nothing Then Continue For
            ' Credits of a whole section (TE) and entries without a result carry no comparable
            ' rate.
            If r.GesamtTeil > 0 OrElse x.Item2 Is Nothing Then Continue For   ' kein abgerechneter Gebührensatz (TE-Anrechnung)
            If r.Art = Anrechnungsart.Satz AndAlso x.Item1.Wert > 0 Then
                ' Anrechnung nach Gebührensatz und Wert
                lstRahmen.Add(x)
            End If
            If r.Art = Anrechnungsart.Betrag AndAlso r.Hoechstbetrag IsNot Nothing Then
                ' Anrechnung im Betrag mit Höchstbetrag (z.B. Ratenzahlung)
                lstBetrag.Add(x)
            End If
        Next

        Dim res As New clsAbgleich15a()
        ' At least two entries are needed. Rate-based credits take precedence, and amount caps are
        ' checked only when fewer than two rate-based entries exist.
        If lstRahmen.Count >= 2 Then
            Dim xMax As Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis) = Nothing
            For Each x In lstRahmen
                res.Summe += x.Item2.Betrag
                res.Wert += x.Item1.Wert
                ' Strictly greater, so on equal rates the first entry wins.
                If xMax Is Nothing OrElse x.Item2.AnrechnungsSatz > xMax.Item2.AnrechnungsSatz Then xMax = x
            Next
            ' With no positive rate no limit can be computed, so there is no reconciliation
            ' result.
            If xMax.Item2.AnrechnungsSatz <= 0 Then Return Nothing
            ' The summed value never exceeds a positive target value.
            If decZielwert > 0 AndAlso res.Wert > decZielwert Then res.Wert = decZielwert
            res.Satz = xMax.Item2.AnrechnungsSatz
            ' The limit is the highest credited rate applied to the summed values, using the fee
            ' table of that rate's version. Example: 0.65 from 5,000 and 0.75 from 3,000 give 0.75
            ' from 8,000.
            res.Grenze = Runden(fnTabelle(xMax.Item1.QuellVersion).Grundgebuehr(res.Wert, False) * res.Satz)
            res.Minderung = Math.Max(res.Summe - res.Grenze, 0)
            If res.Minderung > 0 Then res.Text = $"gem. § 15a Abs. 2 RVG nicht mehr als {Satztext(res.Satz)} " &
                $"aus {Euro(res.Wert)} mit {Euro(res.Grenze)}, damit Minderung der Anrechnung um {Euro(res.Minderung)}"
        ElseIf lstBetrag.Count >= 2 Then
            For Each x In lstBetrag
                res.Summe += x.Item2.Betrag
                ' Grenze ist der höchste der Höchstbeträge
                res.Grenze = Math.Max(res.Grenze, x.Item1.Regel.Hoechstbetrag.Value)
            Next
            res.Minderung = Math.Max(res.Summe - res.Grenze, 0)
            If res.Minderung > 0 Then res.Text = "gem. § 15a Abs. 2 RVG nicht mehr als der Höchstbetrag " &
                $"der Anrechnung von {Euro(res.Grenze)}, damit Minderung der Anrechnung um {Euro(res.Minderung)}"
        Else
            Return Nothing
        End If
        ' Replaces the text only when nothing is reduced. A positive Minderung keeps its
        ' explanation.
        If res.Minderung = 0 Then res.Text = "Abgleich nach § 15a Abs. 2 RVG führt nicht zu einer Minderung der Anrechnung"
        Return res
    End Function

    ''' <summary>
    ''' Details zum Rechnungstext
    ''' </summary>
    Public Function Rechnungstext(e As clsAnrechnungseingabe, erg As clsAnrechnungsergebnis, decZielbetrag As Decimal) As String
        Dim r As clsAnrechnungsregel = e.Regel
        If r Is Nothing Then  ' Eigenposition immer ganz abziehen
            Dim strText As String = e.FreierText.Trim
            ' The prefix check ignores case, so "abzgl." is never doubled.
            If Not strText.StartsWith("abzgl.", StringComparison.OrdinalIgnoreCase) Then strText = "abzgl. " & strText
            Return strText
        End If

        Dim strGebuehr As String  ' "abzgl. Verfahrensgebühr Nr. 3100 VV, gem. § 15 Abs. 5 Satz 2 RVG"
        ' For a source given as a paragraph, no VV number is appended.
        If r.Quelle.StartsWith("§", StringComparison.Ordinal) Then  ' "auf die im vorangegangenen Abschnitt entstandene Gebühr ... angerechnet"
            strGebuehr = Gebuehrentyp(r.Bezeichnung)
        Else
            strGebuehr = Gebuehrentyp(r.Bezeichnung) & " Nr. " & r.Quelle & " VV"
        End If

        ' Credit of an individual activity against the sum of the fees above. It returns early
        ' with its own sentence.
        If r.GesamtTeil > 0 Then  ' für Abrechnungseinheit (echte Herabsetzung)
            Return $"Die Gebühr für Einzeltätigkeit Nr. {r.Quelle} VV mit {Euro(e.Betrag)} wird gem. {r.Fundstelle} auf die Summe der obigen Gebühren (= {Euro(decZielbetrag)}) angerechnet"
        End If

        If r.Art = Anrechnungsart.Spezial Then  ' Termins- oder Verfahrensgebühr mit nicht rechtshängigen Ansprüchen
            ' The version is noted only when an invoice version is set and the source version
            ' differs.
            Dim strVersion As String = If(e.RechnungsVersion > 0 AndAlso e.QuellVersion <> e.RechnungsVersion,
                ", RVG-Vers.: " & e.QuellVersion.ToString(CultureInfo.InvariantCulture), "")
            Dim strText, strGebuehrBez As String
            If Ist_Terminsregel(r) Then ' Differenzgebühr bei Terminsgebühr (3104, 3202, 3210)
                strText = "abzgl. Terminsgebühr Nr. " & r.Quelle & " VV, soweit sie den Betrag ohne die nicht rechtshängigen Ansprüche übersteigt"
                strGebuehrBez = Satztext(e.Satz) & " aus " & Euro(e.Wert + e.Wert2) & " abzgl. " & Satztext(e.Satz) & " aus " & Euro(e.Wert)
            Else  ' Differenzgebühr bei Verfahrensgebühr (z.B. 3101, 3201, 3207)
                strText = "abzgl. Verfahrensgebühr Nr. " & r.Quelle & " VV, soweit sie die Gebühr Nr. " & Hauptgebuehr(r) & " VV übersteigt"
                If erg.Gekappt Then
                    strGebuehrBez = "gem. § 15 Abs. 3 RVG " & Satztext(Math.Max(e.Satz, e.Satz2)) & " aus " & Euro(e.Wert + e.Wert2) &
                        " = " & Euro(erg.Gesamtbetrag) & " abzgl. " & Satztext(e.Satz) & " aus " & Euro(e.Wert) & " = " & Euro(erg.Grundbetrag)
                Else
                    strGebuehrBez = Satztext(e.Satz2) & " aus " & Euro(e.Wert2) & ", keine Kürzung nach § 15 Abs. 3 RVG"
                End If
            End If

            ' A billed amount replaces the calculation details, while the lead text stays.
            If e.AbgerechneterBetrag Then strGebuehrBez = "abgerechnet " & Euro(e.Betrag)
            Return strText & " (" & strGebuehrBez & strVersion & "), " & "gem. " & r.Fundstelle

        Else  ' andere Anrechnungsregeln

            Dim strBetrag As String
            Select Case r.Art
                Case Anrechnungsart.Satz  ' Anrechnung nach Gebührensatz
                    If e.AbgerechneterBetrag Then
                        strBetrag = Euro(e.Betrag) & " aus " & Euro(e.Wert)
                    Else
                        strBetrag = Satztext(e.Satz) & " aus " & Euro(e.Wert)
                    End If
                Case Anrechnungsart.Beratung  ' Beratungsgebühr
                    strBetrag = Euro(e.Betrag) & If(e.BeratungWert > 0, " - Wert " & Euro(e.BeratungWert), "")
                Case Else  ' Feste Gebühr
                    strBetrag = Euro(e.Betrag)
            End Select
            If e.RechnungsVersion > 0 AndAlso e.QuellVersion <> e.RechnungsVersion Then
                ' The version is added only for rate-based and fixed fees.
                If r.Art = Anrechnungsart.Satz OrElse r.Art = Anrechnungsart.Fest Then
                    strBetrag = strBetrag & ", RVG-Vers.: " & e.QuellVersion.ToString(CultureInfo.InvariantCulture)
                End If
            End If
            If e.QuelleHinweis <> "" Then strBetrag = strBetrag & ", " & e.QuelleHinweis
            Dim strText As String = "abzgl. " & strGebuehr & " (" & strBetrag & ")"
            ' Same condition as in Anrechnung_berechnen, so the text says "anteilig" exactly when
            ' the amount was reduced.
            If r.Art = Anrechnungsart.Beratung AndAlso e.BeratungWert > 0 AndAlso e.GemeinsamerWert > 0 AndAlso e.GemeinsamerWert < e.BeratungWert Then
                strText = strText & " anteilig für " & Euro(e.GemeinsamerWert)
            End If
            Dim strAnteil As String = Anteilstext(r.AnteilText)
            If strAnteil <> "" Then strText = strText & " " & strAnteil
            ' "höchstens" appears only when a cap was actually applied.
            If erg.Gekappt Then
                If r.Hoechstsatz IsNot Nothing Then
                    strText = strText & ", höchstens " & Satztext(r.Hoechstsatz.Value)
                End If
                If r.Hoechstbetrag IsNot Nothing Then
                    strText = strText & ", höchstens " & Euro(r.Hoechstbetrag.Value)
                End If
            End If
            Return strText & ", gem. " & r.Fundstelle
        End If
    End Function

    ''' <summary>
    ''' Gebührentyp aus der Bezeichnung (z.B. Terminsgebühr)
    ''' </summary>
    Public Function Gebuehrentyp(strBezeichnung As String) As String
        ' z.B. bei "Terminsgebühr für durch das Gericht bestellten Rechtsanwalt" auf das ganze Wort Terminsgebühr kürzen
        Dim m As Match = Regex.Match(strBezeichnung, "\b\w*(gebühr|vergütung)\b", RegexOptions.IgnoreCase)
        If m.Success Then
            ' The first letter is capitalised with German culture, and the rest stays as matched.
            Return Char.ToUpper(m.Value(0), ci) & m.Value.Substring(1)
        Else
            ' Fallback: the text before the first "(" or ",", a spaced dash, or " in " / " mit ".
            Return Regex.Split(strBezeichnung, "\s*[(,]|\s+[-–]\s+|\s+(in|mit)\s+")(0).Trim
        End If
    End Function

    Private Function Anteilstext(strAnteil As String) As String
        ' Exact string match. "1" or empty gives no text. Any other share is shown as "zu 0,75".
        Select Case strAnteil
            Case "0,5"
                Return "zur Hälfte"
            Case "0,25"
                Return "zu einem Viertel"
            Case "1/3"
                Return "zu einem Drittel"
            Case "1", ""
                Return ""
            Case Else
                Return "zu " & strAnteil
        End Select
    End Function

    Public Function Euro(d As Decimal) As String
        ' German grouping. Example: 1234.5 gives "1.234,50 €".
        Return d.ToString("#,##0.00", ci) & " €"
    End Function

    Public Function Satztext(d As Decimal) As String
        ' At least one decimal. Example: 1 gives "1,0", and 0.65 gives "0,65".
        Return d.ToString("0.0##", ci)
    End Function

End Module
