''' <summary>
''' Provides shared fee-law helpers keyed by a year-like version number. Wertgebuehr and
''' Erhoehung1008Wert take a base from the fee table, using Tabelle49 to choose the table. For
''' Inkasso cases with small values, the table base is replaced by InkassoBagatellgebuehr. The base
''' is then multiplied by a rate and rounded with Runden. Wertgebuehr also raises the result to
''' Mindestbetrag, while the increase helpers do not.
''' </summary>
Public Module modGebuehrenrecht

    ''' <summary>
    ''' Rounds to cents, with midpoints going away from zero, so 2.345 becomes 2.35 and -2.345
    ''' becomes -2.35.
    ''' </summary>
    Public Function Runden(decBetrag As Decimal) As Decimal
        Return Math.Round(decBetrag, 2, MidpointRounding.AwayFromZero)
    End Function
    ''' <summary>
    ''' Rounds through Decimal so that both overloads round the same way, but values outside the
    ''' Decimal range or NaN make CDec throw.
    ''' </summary>
    Public Function Runden(dblBetrag As Double) As Double
        Return CDbl(Runden(CDec(dblBetrag)))
    End Function
    Public Function Mindestbetrag(intRVGVersion As Integer) As Decimal
        ' Versions are compared as year numbers, so 2025 also gives 15.
        If intRVGVersion >= 2021 Then
            Return 15
        Else
            Return 10
        End If
    End Function
    ' Inkassobagatellgebuehr 2025 = 31,50, 2021 = 30, sonst keine
    Public Function InkassoBagatellgebuehr(intRVGVersion As Integer) As Decimal
        ' The newest threshold is tested first, since 2025 would otherwise match the 2021 branch
        ' and get 30.
        If intRVGVersion >= 2025 Then
            Return 31.5D         ' NEU 2025
        ElseIf intRVGVersion >= 2021 Then
            Return 30
        Else
            Return 0
        End If
    End Function
    ' Vergütungsverzeichnis-Teil (1-7) aus der VV-Nummer
    Public Function VVTeil(strVVNummer As String) As Integer
        ' Only the first character counts, so "3100" gives 3, and a leading "0", "8" or "9" gives
        ' 0.
        If String.IsNullOrEmpty(strVVNummer) OrElse Not Char.IsDigit(strVVNummer(0)) Then Return 0
        Dim ltTeil = AscW(strVVNummer(0)) - AscW("0"c)
        If ltTeil < 1 OrElse ltTeil > 7 Then Return 0
        Return ltTeil
    End Function
    ''' <summary>
    ''' Part 1 uses the alternate table for both kinds, Part 3 only for PKH, and 0 and Parts 4 to 7
    ''' only for Pflichtverteidiger.
    ''' </summary>
    Public Function Tabelle49(intTeil As Integer, enmArt As Verguetungsart) As Boolean
        Select Case intTeil
            Case 1
                Return enmArt = Verguetungsart.Pflichtverteidiger OrElse enmArt = Verguetungsart.PKH
            Case 2                                      ' Teil 2: keine Tabelle 4
                Return False
            Case 3
                Return enmArt = Verguetungsart.PKH
            Case Else
                Return enmArt = Verguetungsart.Pflichtverteidiger
        End Select
    End Function
    ' Wertgebühr (inkl. Inkassobagatell-Regelung) = Rahmen mit Satz multipliziert
    Public Function Wertgebuehr(objTabelle As clsGebuehrentabelle, intRVGVersion As Integer, decWert As Decimal, decSatz As Decimal, intTeil As Integer, enmArt As Verguetungsart, bolInkasso As Boolean) As Decimal
        Dim decBasis As Decimal = objTabelle.Grundgebuehr(decWert, Tabelle49(intTeil, enmArt))    ' Rahmen-Basisbetrag
        If bolInkasso AndAlso decWert <= 50 AndAlso InkassoBagatellgebuehr(intRVGVersion) > 0 Then  ' Regelung für Inkasso
            decBasis = InkassoBagatellgebuehr(intRVGVersion)
        End If
        Wertgebuehr = Runden(decBasis * decSatz)
        ' The minimum is compared after rounding. For example, version 2025, value 40 and rate 0.3
        ' give 31.5 × 0.3 = 9.45, which is raised to 15.
        If Wertgebuehr < Mindestbetrag(intRVGVersion) Then  ' Gebühr nicht unter dem Mindestbetrag
            Wertgebuehr = Mindestbetrag(intRVGVersion)
        End If
    End Function
    ' Erhöhungssatz (VV 1008)
    Public Function Erhoehungssatz1008(intWeitere As Integer) As Decimal
        ' Each further client adds 0.3, capped at 2, so 3 give 0.9 and 7 give 2.
        If intWeitere <= 0 Then Return 0   ' keine Erhöhung ohne weitere Auftraggeber
        Return Math.Min(ErhoehungJeAuftraggeber * intWeitere, 2)
    End Function
    ' Erhöhungsanteil (VV 1008)
    Public Function Erhoehungsanteil1008(intWeitere As Integer) As Decimal
        If intWeitere <= 0 Then Return 0
        Return Math.Min(ErhoehungJeAuftraggeber * intWeitere, 2)
    End Function
    ' Erhöhung bei mehreren Auftraggebern (VV 1008) wertmäßig
    Public Function Erhoehung1008Wert(objTabelle As clsGebuehrentabelle, intRVGVersion As Integer, decTeilwert As Decimal, intWeitere As Integer, intTeil As Integer, enmArt As Verguetungsart, bolInkasso As Boolean) As Decimal
        Dim decBasis As Decimal = objTabelle.Grundgebuehr(decTeilwert, Tabelle49(intTeil, enmArt))    ' Rahmen-Basisbetrag
        If bolInkasso AndAlso decTeilwert <= 50 AndAlso InkassoBagatellgebuehr(intRVGVersion) > 0 Then  ' Regelung für Inkasso
            decBasis = InkassoBagatellgebuehr(intRVGVersion)
        End If
        Return Runden(decBasis * Erhoehungssatz1008(intWeitere))
    End Function
    ' Erhöhung bei mehreren Auftraggebern (VV 1008) betragsmäßig
    Public Function Erhoehung1008Betrag(decGrundbetrag As Decimal, intWeitere As Integer) As Decimal
        Return Runden(decGrundbetrag * Erhoehungsanteil1008(intWeitere))
    End Function
    Public Const ErhoehungJeAuftraggeber As Decimal = 0.3D       ' Erhöhung je Auftraggeber
End Module
