Imports System.Text.RegularExpressions

Module modSatzrahmen

    Public Const dblSatzSchrittweite As Double = 0.1
    ' Schrittweite der Gebührensätze

    Private ReadOnly rxSatzWert As New Regex(" \(Satz (?<satz>[0-9]+(,[0-9]+)?) aus (?<wert>[0-9.]+(,[0-9]+)?) €\)$")
    ''' <summary>
    ''' Both patterns are anchored at the end and read amounts in the German form with dot thousands
    ''' separators and a decimal comma, which is what Format writes under a German current culture.
    ''' </summary>
    Private ReadOnly rxWertangabe As New Regex(" \(Wert: (?<wert>[0-9.]+(,[0-9]+)?) €\)$")

    ''' <summary>
    ''' Format "0.0#" writes 1,3 as "1,3" and 1,25 as "1,25", the form that rxSatzWert reads back.
    ''' </summary>
    Public Function Positionstext(ByVal strName As String, ByVal dblSatz As Double, ByVal dblWert As Double) As String
        Return strName & " (Satz " & Format(dblSatz, "0.0#") _
                       & " aus " & Format(dblWert, "#,##0.00") & " €)"
    End Function

    Public Function Positionstext_lesen(ByVal strText As String, ByRef dblSatz As Double, ByRef dblWert As Double) As Boolean
        ' True oder False; Ergebnisse in den ByRef-Parametern
        Dim mch As Match = rxSatzWert.Match(strText)

        If Not mch.Success Then Return False
        ' The group strings become Double through implicit conversion under the current culture,
        ' so texts read back correctly only under the culture that wrote them.
        dblSatz = mch.Groups("satz").Value
        dblWert = mch.Groups("wert").Value
        Return True
    End Function

    Public Function VV_Teil(ByVal strText As String) As Integer
        ' Accepts only four-digit VV numbers whose first digit is 1 to 7 and returns that digit,
        ' so "VV 3100 …" gives 3 and any other text gives 0.
        Dim mch As Match = Regex.Match(strText, "^VV ([1-7])[0-9]{3}")

        If Not mch.Success Then Return 0
        Return mch.Groups(1).Value
    End Function

    Public Function Wertangabe(ByVal dblWert As Double) As String
        Return " (Wert: " & Format(dblWert, "#,##0.00") & " €)"
    End Function

    Public Function Wertangabe_lesen(ByVal strText As String, ByRef dblWert As Double) As Boolean
        Dim mch As Match = rxWertangabe.Match(strText)

        If Not mch.Success Then Return False
        dblWert = mch.Groups("wert").Value
        Return True
    End Function

    Public Function Ohne_Wertangabe(ByVal strText As String) As String
        ' Positionstexte vergleichbarer Zusätze/Hebegebühren ohne die wertbezogenen Angaben
        Return rxWertangabe.Replace(strText, "")
    End Function

    Public Function Ist_Beratungsverguetung(ByVal strText As String) As Boolean

        ' strText must not be Nothing here, unlike in Ist_Hebegebuehr.
        Return strText.StartsWith("§ 34 RVG ")
    End Function

    Public Function Ist_Inkassogebuehr(ByVal strText As String) As Boolean

        Return strText.StartsWith("VV 2300.2 ")
    End Function

    Public Sub Satzgebuehr_ermitteln(ByVal strText As String, ByVal dblWert As Double, ByVal dblSatz As Double)

        ' Increase positions go to Betrag_Wert_ermitteln; all others pass the VV part and the
        ' collection-fee flag on to Gebuehr_ermitteln.
        If Ist_Erhoehung(strText) Then
            Betrag_Wert_ermitteln(dblWert, dblSatz)
        Else
            Gebuehr_ermitteln(dblWert, dblSatz, VV_Teil(strText), Ist_Inkassogebuehr(strText))
        End If
    End Sub

    Public Function Schwelle_bestaetigen(ByVal dblSchwelle As Double, Optional bolBetrag As Boolean = False) As Boolean
        Dim strForderung As String

        If bolBetrag Then
            strForderung = "Eine Gebühr von mehr als " & Format(dblSchwelle, "#,##0.00 €")
        Else
            strForderung = "Ein Gebührensatz von mehr als " & Format(dblSchwelle, "0.0#")
        End If
        ' Returns True only when the user answers Yes; bolBetrag selects wording for an amount or
        ' for a rate.
        Return MsgBox(strForderung & " kann nur gefordert werden, wenn die Tätigkeit umfangreich oder schwierig war." & vbNewLine _
                             & "Bitte begründen Sie dies ggf. in der Rechnung." & vbNewLine & vbNewLine _
                             & "Soll die höhere Gebühr übernommen werden?", vbYesNo + vbQuestion,
                             "QuanoBex RVG premium: Schwellengebühr") = MsgBoxResult.Yes
    End Function

    Public Function Gebuehrenname(ByVal strText As String) As String
        ' Removes the trailing rate and value part, which leaves the name in the form passed to
        ' Positionstext.
        Return rxSatzWert.Replace(strText, "")
    End Function

End Module
