''' <summary>
''' Carries a crediting result: amount, rate, flags for capping and target limits, text, and base
''' and total amounts.
''' </summary>
Public Class clsAnrechnungsergebnis
    Public Property Betrag As Decimal
    Public Property AnrechnungsSatz As Decimal
    Public Property Gekappt As Boolean
    Public Property AufZielBegrenzt As Boolean
    Public Property Text As String = ""
    Public Property Grundbetrag As Decimal
    Public Property Gesamtbetrag As Decimal

End Class
