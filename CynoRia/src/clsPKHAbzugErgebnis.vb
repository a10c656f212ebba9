''' <summary>
''' Receives the results of PKH_Abzug_berechnen: intermediate amounts, the payout and the remaining
''' claim, plus Zeilen, the display lines in the order they were added, with deductions as negative
''' amounts.
''' </summary>
Public Class clsPKHAbzugErgebnis
    Public Property Brutto49 As Decimal
    Public Property GgSatz As Decimal
    Public Property GgNetto As Decimal
    Public Property Gesamtbetrag15a As Decimal
    Public Property Hoechstbetrag As Decimal
    Public Property Minderung58 As Decimal
    Public Property BeratungshilfeNetto As Decimal
    Public Property BeratungshilfeUSt As Decimal
    Public Property Zahlbetrag As Decimal
    Public Property WeitereVerguetung As Decimal
    Public Property Zeilen As New List(Of clsPKHAbzugZeile)
End Class
