' Two data holders for bill data: clsRechnungsquelle carries the fields of one source entry, and
' clsPosition carries one bill position with its rate range, value, limits and amounts. String
' properties start as empty strings rather than Nothing.
Option Explicit On
Option Strict On
Option Infer Off

Public Class clsRechnungsquelle
    Public Property AngelegenheitId As String = ""
    Public Property Ziffer As String = ""
    Public Property Titel As String = ""
    Public Property RVG As Integer
    Public Property Schluessel As String = ""
    Public Property Nummer As String = ""
    Public Property Text As String = ""
    Public Property Satz As Decimal
    Public Property Wert As Decimal
    Public Property Betrag As Decimal
End Class

Public Class clsPosition
    Public Property VVNummer As String = ""
    Public Property Bezeichnung As String = ""
    Public Property Art As Positionsart
    Public Property Satz As Decimal
    Public Property SatzMin As Decimal
    Public Property SatzMax As Decimal
    Public Property Wert As Decimal
    Public Property WertGemeinsam As Boolean
    Public Property Inkasso As Boolean
    Public Property Untergrenze As Decimal
    Public Property Obergrenze As Decimal
    ''' <summary>
    ''' Nullable, so "no amount" can be told apart from an amount of zero.
    ''' </summary>
    Public Property Pflichtverteidigerbetrag As Decimal?
    Public Property Bruttobetrag As Decimal
    Public Property BezugNummer As String = ""
    Public Property Betrag As Decimal
    ''' <summary>
    ''' Computed from VVNummer on each read and never stored, so it always follows the current
    ''' number.
    ''' </summary>
    Public ReadOnly Property Teil As Integer
        Get
            Return VVTeil(VVNummer)
        End Get
    End Property
End Class
