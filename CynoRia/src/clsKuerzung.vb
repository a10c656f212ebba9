' Groups positions by fee type and checks each group's summed amounts against one fee computed
' from the group's summed value at its highest rate. Any excess becomes the Kuerzung, with a text
' citing § 15 Abs. 3 RVG. Only groups with at least two different rates are returned, in the order
' in which each type first appears.
Option Explicit On
Option Strict On
Option Infer Off

''' <summary>
''' Input for Kuerzungen_15_3; Kennung is carried along as an object and never read here.
''' </summary>
Public Class clsKuerzungsposition
    Public Property Gebuehrenart As String = ""
    Public Property Satz As Decimal
    Public Property Wert As Decimal
    Public Property Betrag As Decimal
    Public Property Teil As Integer
    Public Property Kennung As Object
End Class

''' <summary>
''' One per fee-type group; Kuerzungen_15_3 fills Summe, Wert, Satz, Grenze, Kuerzung and Text.
''' </summary>
Public Class clsKuerzung
    Public Property Gebuehrenart As String = ""
    Public ReadOnly Property Positionen As New List(Of clsKuerzungsposition)
    Public Property Summe As Decimal
    Public Property Satz As Decimal
    Public Property Wert As Decimal
    Public Property Grenze As Decimal
    Public Property Kuerzung As Decimal
    Public Property Text As String = ""
End Class

Public Module modKuerzung
    Public Function Kuerzungen_15_3(lst As IEnumerable(Of clsKuerzungsposition), objTabelle As clsGebuehrentabelle, intVersion As Integer, enmArt As Verguetungsart) As List(Of clsKuerzung)
        Dim dic As New Dictionary(Of String, clsKuerzung)
        Dim lstReihenfolge As New List(Of String)

        For Each P As clsKuerzungsposition In lst
            ' Trimming and upper-casing put "vg " and "VG" into one group, and Nothing is treated
            ' as empty.
            Dim strArt As String = If(P.Gebuehrenart, "").Trim().ToUpperInvariant()
            If strArt = "" OrElse strArt = "NULL" OrElse P.Wert <= 0D Then Continue For
            If Not dic.ContainsKey(strArt) Then
                dic(strArt) = New clsKuerzung With {.Gebuehrenart = strArt}
                ' Dictionary enumeration order is not guaranteed, so this list keeps the order in
                ' which each type is first seen.
                lstReihenfolge.Add(strArt)
            End If
            dic(strArt).Positionen.Add(P)
        Next

        Dim lstErgebnis As New List(Of clsKuerzung)
        For Each strArt As String In lstReihenfolge
            Dim K As clsKuerzung = dic(strArt)

            Dim lstSaetze As New List(Of Decimal)
            For Each P As clsKuerzungsposition In K.Positionen
                If Not lstSaetze.Contains(P.Satz) Then lstSaetze.Add(P.Satz)
            Next
            ' A group whose positions all share one rate is dropped entirely, however many
            ' positions it has.
            If lstSaetze.Count < 2 Then Continue For

            Dim P5 As clsKuerzungsposition = Nothing
            For Each P As clsKuerzungsposition In K.Positionen
                K.Summe += P.Betrag
                K.Wert += P.Wert
                ' Picks the earliest position with the highest rate; its Teil is passed on to
                ' Wertgebuehr.
                If P5 Is Nothing OrElse P.Satz > P5.Satz Then P5 = P
            Next

            K.Satz = P5.Satz
            K.Grenze = Wertgebuehr(objTabelle, intVersion, K.Wert, K.Satz, P5.Teil, enmArt, False)
            ' Never negative: a Summe of 500 against a Grenze of 450 gives 50, and a Summe of 400
            ' gives 0.
            K.Kuerzung = Math.Max(K.Summe - K.Grenze, 0D)

            If K.Kuerzung > 0D Then
                K.Text = "gem. § 15 Abs. 3 RVG nicht mehr als " & Satztext(K.Satz) & " aus " & Euro(K.Wert) & " mit " & Euro(K.Grenze) & ", damit Kürzung um " & Euro(K.Kuerzung)
            Else
                ' The group is still returned, with a Kuerzung of zero.
                K.Text = "Abgleich nach § 15 Abs. 3 RVG führt nicht zu einer Kürzung"
            End If

            lstErgebnis.Add(K)
        Next

        Return lstErgebnis
    End Function
End Module
