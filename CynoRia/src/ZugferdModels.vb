''' <summary>
''' Holds one invoice line whose net amount is rounded to cents on assignment; tax, gross and tax
''' category are derived from it on every read. ZugferdSteuerSumme holds one aggregated row of the
''' tax breakdown.
''' </summary>
Public Class ZugferdPosition

    Private _nettoBetrag As Decimal

    Public Property Beschreibung As String = String.Empty
    Public Property Langtext As String = String.Empty

    Public Property NettoBetrag As Decimal
        Get
            Return _nettoBetrag
        End Get
        Set(value As Decimal)
            ' Rounds half away from zero, e.g. 10.005 becomes 10.01 and -10.005 becomes -10.01.
            _nettoBetrag = Math.Round(value, 2, MidpointRounding.AwayFromZero)
        End Set
    End Property

    Public Property MwStSatz As Decimal
    Public Property IstAuslage As Boolean

    '---------------------------------------------------------------------
    '#### Readonly-Eigenschaft ####
    '---------------------------------------------------------------------

    'Steuerbetrag
    Public ReadOnly Property SteuerBetrag As Decimal
        Get
            ' Worked example: 100.00 at 19 gives 19.00, and 0.03 at 19 gives 0.0057, which rounds
            ' to 0.01.
            Return Math.Round(NettoBetrag * MwStSatz / 100D, 2, MidpointRounding.AwayFromZero)
        End Get
    End Property

    'Rechnungsbetrag brutto
    Public ReadOnly Property BruttoBetrag As Decimal
        Get
            Return NettoBetrag + SteuerBetrag
        End Get
    End Property

    Public ReadOnly Property SteuerKategorie As String
        Get
            ' A zero or negative rate counts as "Z", any positive rate as "S".
            Return If(MwStSatz <= 0, "Z", "S")
        End Get
    End Property

End Class

Public Class ZugferdSteuerSumme
    Public Property MwStSatz As Decimal
    Public Property SteuerKategorie As String = "S"
    Public Property Basisbetrag As Decimal
    Public Property Steuerbetrag As Decimal
End Class
