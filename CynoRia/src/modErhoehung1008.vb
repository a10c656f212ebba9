Module modErhoehung1008
    ' Die Erhöhung nach VV 1008 ist eine eigenständige (und die einzige) Gebühr, die
    ' unmittelbar vom in der Hauptsache abgerechneten Wert berechnet wird und keine
    ' Bezugsgebühr aufweist. Sie wird deshalb in einem eigenen Positionstext erhoben,
    ' nicht als Erhöhungszusatz.

    Public Const strName1008 As String = "VV 1008 Erhöhung mehrere Auftraggeber"

    Private ReadOnly rxAnteil As New System.Text.RegularExpressions.Regex(" \((?<n>[0-9]+) weitere[r]? Auftraggeber, [0-9]+ %\)$")

    Public Function Ist_Erhoehung(ByVal strText As String) As Boolean
        ' Erkennt nur Erhöhungstexte, keine Positionstexte des Ursprungstatbestands
        ' mit (noch nicht verrechnetem) 1008-Satz
        Return strText IsNot Nothing AndAlso strText.StartsWith(strName1008)
    End Function

    Public Function Ist_Wertzeile(ByVal strText As String) As Boolean
        Dim dblSatz As Double, dblWert As Double

        Return Ist_Erhoehung(strText) AndAlso Positionstext_lesen(strText, dblSatz, dblWert)
    End Function

    Public Function Satz(ByVal intWeitere As Integer) As Double
        Return CDbl(Erhoehungssatz1008(intWeitere))
    End Function

    Public Function Anteil(ByVal intWeitere As Integer) As Double
        Return CDbl(Erhoehungsanteil1008(intWeitere))
    End Function

    Public Function Text_Wert(ByVal intWeitere As Integer, ByVal dblTeilwert As Double) As String
        Return modSatzrahmen.Positionstext(strName1008, Satz(intWeitere), dblTeilwert)
    End Function

    Public Function Text_Anteil(ByVal intWeitere As Integer) As String
        Return strName1008 & " (" & intWeitere & If(intWeitere = 1, " weiterer Auftraggeber, ", " weitere Auftraggeber, ") & Format(Anteil(intWeitere) * 100, "0") & " %)"
    End Function

    Public Function Anzahl_lesen(ByVal strText As String) As Integer
        Dim mch As System.Text.RegularExpressions.Match
        Dim dblSatz As Double, dblWert As Double

        If Not Ist_Erhoehung(strText) Then Return 0
        mch = rxAnteil.Match(strText)
        If mch.Success Then Return CInt(mch.Groups("n").Value)
        If Positionstext_lesen(strText, dblSatz, dblWert) Then Return CInt(Math.Ceiling(Math.Round(dblSatz / 0.3, 6)))
        Return 0
    End Function

    Public Function Teilwert_lesen(ByVal strText As String) As Double
        Dim dblSatz As Double
        Dim dblWert As Double

        If Ist_Erhoehung(strText) AndAlso Positionstext_lesen(strText, dblSatz, dblWert) Then
            Return dblWert
        Else
            Return 0
        End If
    End Function

    Public Sub Betrag_Wert_ermitteln(ByVal dblTeilwert As Double, ByVal dblSatz As Double)
        ' Runden auf volle Cent erst nach Multiplikation mit dblSatz
        Gebuehr_ermitteln(dblTeilwert, 1, 1, False)
        If dblWertGebuehr <> 0 Then
            dblWertGebuehr = CDbl(Runden(CDec(dblWertGebuehr) * CDec(dblSatz)))
        End If
    End Sub

End Module
