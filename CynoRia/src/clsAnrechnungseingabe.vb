''' <summary>
''' Carries the inputs for one crediting calculation: a rule object, a source version defaulting to
''' 2025, a calculation version, two rate-and-value pairs, amounts, a settled flag and source
''' descriptions. It has no logic, and its strings start empty rather than Nothing.
''' </summary>
Public Class clsAnrechnungseingabe
    Public Property Regel As clsAnrechnungsregel
    Public Property QuellVersion As Integer = 2025
    Public Property RechnungsVersion As Integer
    Public Property Satz As Decimal
    Public Property Wert As Decimal
    Public Property AbgerechneterBetrag As Boolean
    Public Property Betrag As Decimal
    Public Property BeratungWert As Decimal
    Public Property GemeinsamerWert As Decimal
    Public Property FreierText As String = ""
    Public Property ZielWert As Decimal
    Public Property Satz2 As Decimal
    Public Property Wert2 As Decimal
    Public Property QuelleAngelegenheit As String = ""
    Public Property QuelleGebuehr As String = ""
    Public Property QuelleHinweis As String = ""

End Class
