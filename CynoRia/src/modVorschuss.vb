' Models payments, each with a gross amount, a VAT rate and a kind, and derives their net and VAT
' shares. Each entry is stored as one line: the description, a tab, then a pipe-separated extra
' field. Aus_Dateizeile splits that line and hands the extra field to Aus_Zusatz, which first
' resets defaults and then overrides them with whatever parts parse. The gross amount is not part
' of the line and comes from the caller. Vorschuesse_abrechnen totals a list of entries against an
' overall amount.
Option Explicit On

Public Class clsVorschuss
    Public Property Bezeichnung As String = ""
    Public Property Rechnungsnummer As String = ""
    Public Property Datum As Date?
    Public Property Brutto As Decimal
    Public Property Art As Vorschussart = Vorschussart.Verguetung
    Public Property UStSatz As Decimal = 19

    Public ReadOnly Property MitUSt As Boolean
        Get
            ' Only the Verguetung kind with a positive rate carries VAT. Any other kind counts as
            ' a tax-free pass-through item.
            Return Art = Vorschussart.Verguetung AndAlso UStSatz > 0
        End Get
    End Property

    Public ReadOnly Property Netto As Decimal
        Get
            If Not MitUSt Then Return Brutto

            ' For example, gross 119 at 19 gives 119*100/119 = 100 before rounding. USt is taken
            ' as Brutto minus Netto, so the two shares always add up exactly to Brutto.
            Return Runden(Brutto * 100 / (100 + UStSatz))
        End Get
    End Property

    Public ReadOnly Property USt As Decimal
        Get
            Return Brutto - Netto
        End Get
    End Property

    Public Function Anzeigetext() As String
        Dim strBetreff As String = Bezeichnung.Trim,
            strDatum As String = If(Datum.HasValue, Datum.Value.ToString("dd.MM.yyyy"), ""),
            strArt As String = ""

        ' The invoice number and date are added in brackets only when the description does not
        ' already contain them. For example, "Honorar" with number 12 and no date becomes "Honorar
        ' (Rechnung Nr. 12)".
        If Rechnungsnummer <> "" AndAlso Not strBetreff.Contains(Rechnungsnummer) Then strArt = "Rechnung Nr. " & Rechnungsnummer
        If strDatum <> "" AndAlso Not strBetreff.Contains(strDatum) Then strArt &= If(strArt = "", "", " ") & "vom " & strDatum

        ' An empty description is replaced by a built text with no brackets.
        If strBetreff = "" Then
            strBetreff = "Vorschuss"
            If Rechnungsnummer <> "" Then strBetreff &= " gem. Rechnung Nr. " & Rechnungsnummer
            If strDatum <> "" Then strBetreff &= " vom " & strDatum
            Return strBetreff
        End If

        If strArt = "" Then Return strBetreff
        Return strBetreff & " (" & strArt & ")"
    End Function

    Private Shared ReadOnly ci As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Public Function Zusatz() As String
        ' The format is kind|rate|number|ISO date. Pipes in the number become slashes, so
        ' Aus_Zusatz still splits into four parts, and tabs become spaces, so the tab split in
        ' Aus_Dateizeile holds. The invariant culture keeps the decimal point stable: 19.5 is
        ' written "19.5".
        Return String.Concat(
            If(Art = Vorschussart.Verguetung, "V", "D"), "|",
            UStSatz.ToString("0.##", ci), "|",
            Rechnungsnummer.Replace("|", "/").Replace("$", "").Replace(vbTab, " "), "|",
            If(Datum.HasValue, Datum.Value.ToString("yyyy-MM-dd", ci), "")
        )
    End Function
    ''' <summary>
    ''' Missing or unparseable parts keep the reset defaults. Any first part other than "D" means
    ''' Verguetung.
    ''' </summary>
    Public Sub Aus_Zusatz(strZusatz As String, decVorgabeSatz As Decimal)
        Art = Vorschussart.Verguetung
        UStSatz = decVorgabeSatz
        Rechnungsnummer = ""
        Datum = Nothing

        If String.IsNullOrEmpty(strZusatz) Then Exit Sub
        Dim teile = strZusatz.Split("|"c)
        If teile(0) = "D" Then Art = Vorschussart.DurchlaufenderPosten
        Dim decSatz As Decimal
        If teile.Length > 1 AndAlso Decimal.TryParse(teile(1), Globalization.NumberStyles.Number, ci, decSatz) Then UStSatz = decSatz
        If teile.Length > 2 Then Rechnungsnummer = teile(2)
        Dim datWert As Date
        If teile.Length > 3 AndAlso Date.TryParseExact(teile(3), "yyyy-MM-dd", ci, Globalization.DateTimeStyles.None, datWert) Then
            Datum = datWert
        End If
    End Sub

    Public Function Dateizeile() As String
        Return Bezeichnung.Replace(vbTab, " ") & vbTab & Zusatz()
    End Function
    Public Shared Function Aus_Dateizeile(strZeile As String, decBrutto As Decimal, decVorgabeSatz As Decimal) As clsVorschuss
        Dim v As New clsVorschuss With {.Brutto = decBrutto}
        ' Only the first tab separates the fields. Dateizeile replaces tabs inside the
        ' description, so that tab is the separator.
        Dim p = strZeile.IndexOf(vbTab, StringComparison.Ordinal)
        If p < 0 Then
            v.Bezeichnung = strZeile
            v.Aus_Zusatz("", decVorgabeSatz)
        Else
            v.Bezeichnung = strZeile.Substring(0, p)
            v.Aus_Zusatz(strZeile.Substring(p + 1), decVorgabeSatz)
        End If

        Return v
    End Function

End Class
Public Class clsVorschussabrechnung
    Public Property Gesamtbetrag As Decimal
    Public Property Summe As Decimal
    Public Property SummeVerguetung As Decimal
    Public Property SummeDurchlaufend As Decimal
    Public Property NettoVerguetung As Decimal
    Public Property UStGesamt As Decimal
    Public Property UStJeSatz As New SortedDictionary(Of Decimal, Decimal)
    Public Property Zahlbetrag As Decimal
    Public Property Erstattung As Decimal
End Class
Public Module modVorschuss
    Public Function Vorschuesse_abrechnen(lstVorschuesse As IEnumerable(Of clsVorschuss), decGesamtbetrag As Decimal) As clsVorschussabrechnung
        Dim v As New clsVorschussabrechnung With {.Gesamtbetrag = decGesamtbetrag}
        For Each Vorschuss As clsVorschuss In lstVorschuesse
            v.Summe += Vorschuss.Brutto
            If Vorschuss.Art = Vorschussart.Verguetung Then
                v.SummeVerguetung += Vorschuss.Brutto
                v.NettoVerguetung += Vorschuss.Netto
                If Vorschuss.MitUSt Then
                    v.UStGesamt += Vorschuss.USt
                    ' VAT is grouped per rate, and the SortedDictionary keeps the rates in
                    ' ascending order.
                    If v.UStJeSatz.ContainsKey(Vorschuss.UStSatz) Then
                        v.UStJeSatz(Vorschuss.UStSatz) += Vorschuss.USt
                    Else
                        v.UStJeSatz.Add(Vorschuss.UStSatz, Vorschuss.USt)
                    End If
                End If
            Else
                v.SummeDurchlaufend += Vorschuss.Brutto
            End If
        Next
        ' At most one of these two is nonzero. For example, a total of 1000 against a sum of 1200
        ' gives Zahlbetrag 0 and Erstattung 200.
        v.Zahlbetrag = Math.Max(decGesamtbetrag - v.Summe, 0)
        v.Erstattung = Math.Max(v.Summe - decGesamtbetrag, 0)

        Return v
    End Function
End Module
