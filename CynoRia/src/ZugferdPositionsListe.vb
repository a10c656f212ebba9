''' <summary>
''' Collects invoice lines for the ZUGFeRD export, filling in the default tax rate and shortening
''' long descriptions, and groups the lines by rate and category to build the tax breakdown.
''' Positionen exposes the list read-only, so only Add and Clear change it.
''' </summary>
Public Class ZugferdPositionsListe

    Private ReadOnly _positionen As New List(Of ZugferdPosition)
    Private ReadOnly _standardSteuersatz As Decimal
    Private Const MaxNameLaenge As Integer = 100

    Public Sub New(standardSteuersatz As Decimal)
        _standardSteuersatz = standardSteuersatz
    End Sub

    Public ReadOnly Property Positionen As IReadOnlyList(Of ZugferdPosition)
        Get
            Return _positionen
        End Get
    End Property

    Public Sub Clear()
        _positionen.Clear()
    End Sub

    Public Sub Add(beschreibung As String, nettoBetrag As Decimal,
               Optional mwstSatz As Decimal? = Nothing, Optional istAuslage As Boolean? = Nothing)
        AddIntern(beschreibung, nettoBetrag, mwstSatz, istAuslage)
    End Sub

    Public Sub Add(beschreibung As String, nettoBetrag As Double,
               Optional mwstSatz As Decimal? = Nothing, Optional istAuslage As Boolean? = Nothing)
        AddIntern(beschreibung, CDec(nettoBetrag), mwstSatz, istAuslage)
    End Sub

    Private Sub AddIntern(beschreibung As String, nettoBetrag As Decimal,
                      mwstSatz As Decimal?, istAuslage As Boolean?)

        ' Zero amounts are dropped silently, which can leave the list empty so that the manager
        ' rejects it.
        If nettoBetrag = 0 Then Exit Sub

        Dim name As String = beschreibung.Trim
        Dim kurz As String = name
        Dim lang As String = ""

        If name.Length > MaxNameLaenge Then

            ' Cut at last blank before MaxNameLaenge
            Dim cutIdx As Integer = name.LastIndexOf(" "c, MaxNameLaenge)
            ' LastIndexOf searches backward from index 100 inclusive; with no blank (-1), or one
            ' only at index 0, the text is cut hard at 100 characters. The full text then goes
            ' into Langtext.
            If cutIdx <= 0 Then cutIdx = MaxNameLaenge
            kurz = name.Substring(0, cutIdx).TrimEnd() & " ..."
            lang = name

        End If

        _positionen.Add(New ZugferdPosition With {
        .Beschreibung = kurz,
        .Langtext = lang,
        .NettoBetrag = nettoBetrag,
        .MwStSatz = If(mwstSatz IsNot Nothing, CDec(mwstSatz), _standardSteuersatz),
        .IstAuslage = If(istAuslage IsNot Nothing, CBool(istAuslage), name.IndexOf("auslage", StringComparison.OrdinalIgnoreCase) >= 0)
    })
    End Sub

    ''' <summary>
    ''' Tax is computed once per group from the summed net, so it can differ from the sum of the
    ''' lines: two lines of 0.03 at 19 give 0.01 each, but 0.06 × 19% = 0.0114 rounds to 0.01 in
    ''' total.
    ''' </summary>
    Public Function BerechneSteuerSummen() As List(Of ZugferdSteuerSumme)
        Return _positionen _
            .GroupBy(Function(p) New With {Key p.MwStSatz, Key p.SteuerKategorie}) _
            .Select(Function(g) New ZugferdSteuerSumme With {
                .MwStSatz = g.Key.MwStSatz,
                .SteuerKategorie = g.Key.SteuerKategorie,
                .Basisbetrag = g.Sum(Function(p) p.NettoBetrag),
                .Steuerbetrag = Math.Round(g.Sum(Function(p) p.NettoBetrag) * g.Key.MwStSatz / 100D, 2, MidpointRounding.AwayFromZero)
            }) _
            .ToList()
    End Function

End Class
