''' <summary>
''' One display line of the calculation. Summe marks total lines, and deductions carry a negative
''' Betrag.
''' </summary>
Public Class clsPKHAbzugZeile
    Public Property Text As String = ""
    Public Property Betrag As Decimal
    Public Property Summe As Boolean
End Class
