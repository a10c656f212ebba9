''' <summary>
''' Computes the collection fee under VV no. 1009 from a paid-out amount and builds and recognises
''' its position texts. Positionstext appends the amount and an optional date in parentheses,
''' Ohne_Auszahlung strips exactly that trailing part, and Ist_Hebegebuehr tests for the HEBE_NUMMER
''' prefix, so all three depend on the same text layout.
''' </summary>
Module modHebegebuehr

    Friend Const HEBE_NUMMER As String = "VV 1009 "
    Friend Const RAHMEN_TEXT As String = "1 % bis 2.500 €, 0,5 % bis 10.000 €, 0,25 % darüber, mindestens 1,00 €"

    Friend Function Ist_Hebegebuehr(ByVal strText As String) As Boolean
        Return strText IsNot Nothing AndAlso strText.StartsWith(HEBE_NUMMER)
    End Function

    Friend Function Hebegebuehr(ByVal decBetrag As Decimal) As Decimal
        ' VV Nr. 1009: 1,0 % aus den ersten 2.500 €, 0,5 % aus dem 2.500 € bis 10.000 €
        ' übersteigenden Betrag und 0,25 % jeden weiteren Euro, mindestens 1,00 €
        Dim decHebe As Decimal

        If decBetrag <= 0 Then Return New Decimal
        decHebe = Math.Min(decBetrag, 2500) * 0.01D
        If decBetrag > 2500 Then decHebe += (Math.Min(decBetrag, 10000) - 2500) * 0.005D
        If decBetrag > 10000 Then decHebe += (decBetrag - 10000) * 0.0025D
        decHebe = Math.Round(decHebe, 2, MidpointRounding.AwayFromZero)
        ' Example for 12.000 €: 25,00 + 37,50 + 5,00 = 67,50 €. For 50 € the result of 0,50 is
        ' raised to the minimum of 1,00 €.
        Return Math.Max(decHebe, 1)
    End Function

    Friend Function Positionstext(ByVal strName As String, ByVal decBetrag As Decimal, ByVal datAuszahlung As Date?) As String
        Dim str As String = strName & " (Auszahlung von " _
                            & decBetrag.ToString("#,##0.00 €")
        If datAuszahlung.HasValue Then str &= " am " & datAuszahlung.Value.ToString("dd.MM.yyyy")
        Return str & ")"
    End Function

    Friend Function Ohne_Auszahlung(ByVal strText As String) As String
        ' Positionstexte vergleichbarer Hebegebühren ohne Rücksicht auf die konkrete
        ' Auszahlung und ihr Datum
        Return System.Text.RegularExpressions.Regex.
            Replace(strText, " \(Auszahlung von [^)]*\)$", "")
    End Function

End Module
