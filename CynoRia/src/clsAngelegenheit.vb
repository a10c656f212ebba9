''' <summary>
''' Holds one matter's fee settings and positions. Berechnen in modRechenkette fills Gebuehrensumme,
''' Pauschalenbasis and Pauschale7002 from the position amounts.
''' </summary>
Public Class clsAngelegenheit
    Public Property RVGVersion As Integer = 2025
    Public Property Verguetungsart As Verguetungsart = Verguetungsart.Wahlanwalt

    Public Property GemeinsamerWert As Decimal?

    Public ReadOnly Property Positionen As New List(Of clsPosition)

    Public Property Gebuehrensumme As Decimal
    Public Property Pauschalenbasis As Decimal
    Public Property Pauschale7002 As Decimal
End Class
