''' <summary>
''' Holds decimal amounts, a rate, a value and a text, with no logic of its own.
''' </summary>
Public Class clsAbgleich15a
    Public Property Summe As Decimal
    Public Property Grenze As Decimal
    Public Property Minderung As Decimal
    Public Property Satz As Decimal
    Public Property Wert As Decimal
    Public Property Text As String = ""
End Class
