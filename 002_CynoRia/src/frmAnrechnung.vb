''' <summary>
''' Eingabe einer Anrechnung auf eine Gebühr
''' </summary>
Public Class frmAnrechnung
    Inherits Form

    Public Property Eingabe As clsAnrechnungseingabe
    Public Property Ergebnis As clsAnrechnungsergebnis

    Public Sub New(ByVal strGebuehr As String, ByVal decZiel As Decimal, ByVal decWert As Decimal, ByVal lstRegeln As List(Of clsAnrechnungsregel),
                   ByVal intRVG As Integer, ByVal strSystemordner As String, ByVal dicSummen As Dictionary(Of Integer, Decimal),
                   ByVal objVorgabe As clsAnrechnungseingabe, ByVal decWerteAndere As Decimal, ByVal lstQuellen As List(Of clsRechnungsquelle))
        Throw New NotImplementedException("[6/10]")
    End Sub
End Class
