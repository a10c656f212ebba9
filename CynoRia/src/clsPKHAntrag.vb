' Holds the amounts, a count, a fee number with its rate, value, amount and received sum, three
' flags and a free-text justification, and turns them into key=value text lines and back. Zeilen
' writes the lines and Aus_Zeilen reads them. Both use the invariant culture, so numbers read the
' same on any machine. Maskieren and Demaskieren keep the justification on one line by escaping
' backslashes and line breaks.
Imports System.Text
Imports System.Globalization

Public Class clsPKHAntrag
    Public Property Zahlungen58 As Decimal
    Public Property Vorschuesse47 As Decimal
    Public Property Beratungshilfe2501 As Decimal
    Public Property Beratungshilfe2503 As Decimal

    '>....Gesamtbetrag Beratungshilfe als Berechnungsgrundlage des Gebührentatbestands 2503.....................
    Public ReadOnly Property Beratungshilfe As Decimal
        Get
            Return Beratungshilfe2501 + Beratungshilfe2503
        End Get
    End Property

    Public Property Vertretung As Integer

    Public Property GgNummer As String = "2300"
    Public Property GgSatz As Decimal
    Public Property GgWert As Decimal
    Public Property GgBetrag As Decimal
    Public Property GgErhalten As Decimal

    Public Property Versicherung7001 As Boolean
    Public Property Verzug As Boolean
    Public Property Begruendung As String = ""
    Public Property Erfasst As Boolean

    ''' <summary>
    ''' All members are value types or strings, so the shallow MemberwiseClone copy can be changed
    ''' without affecting the original.
    ''' </summary>
    Public Function Kopie() As clsPKHAntrag
        Return DirectCast(Me.MemberwiseClone(), clsPKHAntrag)
    End Function

    Public Function Zeilen() As List(Of String)
        Return New List(Of String) From {
            "Erfasst=" & If(Erfasst, "1", "0"),
            "Zahlungen58=" & Zahlungen58.ToString(Kultur),
            "Vorschuesse47=" & Vorschuesse47.ToString(Kultur),
            "Beratungshilfe2501=" & Beratungshilfe2501.ToString(Kultur),
            "Beratungshilfe2503=" & Beratungshilfe2503.ToString(Kultur),
            "Vertretung=" & Vertretung.ToString(Kultur),
            "GgNummer=" & GgNummer,
            "GgSatz=" & GgSatz.ToString(Kultur),
            "GgWert=" & GgWert.ToString(Kultur),
            "GgBetrag=" & GgBetrag.ToString(Kultur),
            "GgErhalten=" & GgErhalten.ToString(Kultur),
            "Versicherung7001=" & If(Versicherung7001, "1", "0"),
            "Verzug=" & If(Verzug, "1", "0"),
            "Begruendung=" & Maskieren(Begruendung)
        }
    End Function
    ''' <summary>
    ''' Lines without "=" or starting with "=" are skipped, unknown keys are ignored, and missing
    ''' keys keep their defaults. If a key appears twice, the later line wins.
    ''' </summary>
    Public Shared Function Aus_Zeilen(ByVal z As IEnumerable(Of String)) As clsPKHAntrag
        Dim a As New clsPKHAntrag
        For Each w In z
            Dim n As Integer = w.IndexOf("="c)
            If n <= 0 Then Continue For
            Dim strWert As String = w.Substring(n + 1)
            Select Case w.Substring(0, n)
                Case "Erfasst" : a.Erfasst = strWert = "1"
                Case "Zahlungen58" : a.Zahlungen58 = Zahl(strWert)
                Case "Vorschuesse47" : a.Vorschuesse47 = Zahl(strWert)
                Case "Beratungshilfe" : a.Beratungshilfe2503 = Zahl(strWert) ' Kompatibilität: alt = 2503
                Case "Beratungshilfe2501" : a.Beratungshilfe2501 = Zahl(strWert)
                Case "Beratungshilfe2503" : a.Beratungshilfe2503 = Zahl(strWert)
                ' CInt rounds a Decimal to the nearest even integer on ties, so "2.5" becomes 2.
                Case "Vertretung" : a.Vertretung = CInt(Zahl(strWert))
                ' An empty value keeps the default "2300" instead of clearing the number.
                Case "GgNummer" : If strWert <> "" Then a.GgNummer = strWert
                Case "GgSatz" : a.GgSatz = Zahl(strWert)
                Case "GgWert" : a.GgWert = Zahl(strWert)
                Case "GgBetrag" : a.GgBetrag = Zahl(strWert)
                Case "GgErhalten" : a.GgErhalten = Zahl(strWert)
                Case "Versicherung7001" : a.Versicherung7001 = strWert = "1"
                Case "Verzug" : a.Verzug = strWert = "1"
                Case "Begruendung" : a.Begruendung = Demaskieren(strWert)
            End Select
        Next
        Return a
    End Function

    Friend Shared ReadOnly Kultur As CultureInfo = CultureInfo.InvariantCulture
    Friend Shared Function Zahl(ByVal w As String) As Decimal
        Dim z As Decimal
        ' If parsing fails, z stays 0. NumberStyles.Number accepts a comma thousands separator, so
        ' "1,234.5" reads as 1234.5.
        Decimal.TryParse(w, NumberStyles.Number, Kultur, z)
        Return z
    End Function
    Friend Shared Function Maskieren(ByVal s As String) As String
        If s Is Nothing Then Return ""
        ' Backslashes are doubled first so the backslashes added for line breaks are not doubled
        ' again. CRLF is replaced before lone CR and LF so it becomes a single \n. For example,
        ' "a\b", CRLF, "c" becomes "a\\b\nc".
        Return s.Replace("\", "\\").Replace(vbCrLf, "\n").Replace(vbCr, "\n").Replace(vbLf, "\n")
    End Function
    Friend Shared Function Demaskieren(ByVal s As String) As String
        Dim b As New StringBuilder
        Dim i As Integer = 0
        While i < s.Length
            If s(i) = "\"c AndAlso i + 1 < s.Length Then
                ' "\n" turns back into CRLF, and any other escaped character is kept without its
                ' backslash. A trailing lone backslash is copied as-is, so every original line
                ' break comes back as CRLF.
                b.Append(If(s(i + 1) = "n"c, vbCrLf, s(i + 1).ToString()))
                i += 2
            Else
                b.Append(s(i)) : i += 1
            End If
        End While
        Return b.ToString()
    End Function

End Class
