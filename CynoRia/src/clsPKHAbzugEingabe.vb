''' <summary>
''' Carries every input read by PKH_Abzug_berechnen: net fee amounts, the VAT percent (default 19),
''' earlier payments and advances, counselling-aid fees, the business-fee details used for the half
''' credit, and one free-text further credit with its net amount.
''' </summary>
Public Class clsPKHAbzugEingabe
    Public Property Netto49 As Decimal
    Public Property Netto13 As Decimal
    Public Property UStSatz As Decimal = 19
    Public Property Zahlungen58 As Decimal
    Public Property Vorschuesse47 As Decimal
    Public Property Beratungshilfe2501 As Decimal
    Public Property Beratungshilfe2503 As Decimal
    Public Property GgNummer As String = ""
    Public Property GgSatz As Decimal
    Public Property GgWert As Decimal
    Public Property GgBetrag As Decimal
    Public Property GgErhalten As Decimal
    Public Property GgHoechstbetrag As Decimal
    Public Property AnrechnungNetto As Decimal
    Public Property AnrechnungText As String = ""
End Class
