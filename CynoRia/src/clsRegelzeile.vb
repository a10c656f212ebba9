''' <summary>
''' Data row combining a line kind, VV number, rate, value, Teilwert and amount with Regelbetrag and
''' Regeltext. Kennung is an untyped Object.
''' </summary>
Public Class clsRegelzeile
    Public Property Art As Regelzeilenart
    Public Property VVNummer As String = ""
    Public Property Satz As Decimal
    Public Property Wert As Decimal
    Public Property Gebuehrenart As String = ""
    Public Property Weitere As Integer
    Public Property Teilwert As Decimal
    Public Property Betrag As Decimal
    Public Property Kennung As Object
    Public Property Regelbetrag As Decimal
    Public Property Regeltext As String = ""
End Class
