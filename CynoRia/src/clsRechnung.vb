''' <summary>
''' Invoice holding its matters, the VAT percent and Systemordner, which is used to locate fee
''' tables. The constructor adds one matter, so ErsteAngelegenheit finds an entry on a new instance.
''' </summary>
Public Class clsRechnung
    Public ReadOnly Property Angelegenheiten As New List(Of clsAngelegenheit)
    Public Property Umsatzsteuersatz As Decimal = 19
    Public Property Systemordner As String = ""

    Public Sub New()
        With Angelegenheiten
            .Add(New clsAngelegenheit())
        End With
    End Sub

    Public ReadOnly Property ErsteAngelegenheit As clsAngelegenheit
        Get
            Return Angelegenheiten(0)
        End Get
    End Property
End Class
