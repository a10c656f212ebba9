''' <summary>
''' Umsatzsteuer-Satz und -Kennung: Die gewählte Kennung bestimmt den auf der Rechnung
''' ausgewiesenen Steuerbetrag.
''' </summary>
Public Module modUmsatzsteuer

    ''' <summary>
    ''' The codes are compared as exact, case-sensitive strings. "0K" and "0A" both give a rate
    ''' of 0 and differ only in the invoice note.
    ''' </summary>
    Public Const UST_19 As String = "19"
    Public Const UST_16 As String = "16"
    Public Const UST_KLEINUNTERNEHMER As String = "0K"
    Public Const UST_AUSLAND As String = "0A"

    ' Zulässige Kennungen.
    Public ReadOnly UST_KENNUNGEN As String() = {UST_19, UST_16, UST_KLEINUNTERNEHMER, UST_AUSLAND}

    ' Vorgabe der Umsatzsteuer-Kennung.
    Public strUStVorgabe As String = "19"

    ''' <summary>
    ''' Only the UStWahl setter keeps dblUmsatzsteuersatz in step. Writing this field directly
    ''' changes the note in Rechnungshinweis but not the rate.
    ''' </summary>
    Private strWahl As String = "19"

    ''' <summary>
    ''' Die gewählte Umsatzsteuer-Kennung. Bei der Zuweisung wird der
    ''' Umsatzsteuersatz modVariablen.dblUmsatzsteuersatz gesetzt.
    ''' </summary>
    Public Property UStWahl As String
        Get
            Return strWahl
        End Get
        Set(value As String)
            ' Unknown codes, including Nothing, fall back to "19" rather than being rejected.
            strWahl = If(Ist_Kennung(value), value, UST_19)
            ' Every assignment resets the shared rate to match the stored code, e.g. "0A" sets
            ' 0.
            modVariablen.dblUmsatzsteuersatz = Convert.ToDouble(USt_Satz(strWahl))
        End Set
    End Property

    ''' <summary>
    ''' Prüft, ob die Eingabe eine zulässige Kennung ist.
    ''' </summary>
    Public Function Ist_Kennung(ByVal strKennung As String) As Boolean
        Return Array.IndexOf(UST_KENNUNGEN, strKennung) >= 0
    End Function

    ''' <summary>
    ''' Liefert den Umsatzsteuersatz zur Kennung (Kleinunternehmer/Ausland: 0).
    ''' </summary>
    Public Function USt_Satz(ByVal strKennung As String) As Decimal
        Select Case strKennung
            Case UST_16
                Return 16
            Case UST_KLEINUNTERNEHMER, UST_AUSLAND
                Return 0
            Case Else
                Return 19
        End Select
    End Function

    ''' <summary>
    ''' Ordnet einen Umsatzsteuersatz der Kennung zu.
    ''' </summary>
    Public Function Kennung_zu_Satz(ByVal dblSatz As Double) As String
        ' Rate 0 always maps to "0K", so "0A" turned into its rate and back becomes "0K" and
        ' loses its invoice note. Any other rate except 16, e.g. 7, maps to "19".
        If dblSatz = 16 Then
            Return UST_16
        ElseIf dblSatz = 0 Then
            Return UST_KLEINUNTERNEHMER
        Else
            Return UST_19
        End If
    End Function

    ''' <summary>
    ''' Bezeichnung der Kennung zur Anzeige in Auswahllisten.
    ''' </summary>
    Public Function Listentext(ByVal strKennung As String) As String
        Select Case strKennung
            Case UST_16
                Return "16 % (01.07.–31.12.2020)"
            Case UST_KLEINUNTERNEHMER
                Return "0 % – Kleinunternehmer (§ 19 UStG)"
            Case UST_AUSLAND
                Return "0 % – Ausland: EU-Unternehmer, Drittland (§ 3a UStG)"
            Case Else
                Return "19 %"
        End Select
    End Function

    ''' <summary>
    ''' Erläuternder Rechnungshinweis zur gewählten Kennung — sonst leer.
    ''' </summary>
    Public Function Rechnungshinweis() As String
        ' Reads the stored choice, not a parameter, so the note follows the last assignment to
        ' UStWahl.
        Select Case strWahl
            Case UST_KLEINUNTERNEHMER
                Return "Als Kleinunternehmer im Sinne von § 19 Abs. 1 UStG wird keine Umsatzsteuer berechnet; die Leistung ist steuerfrei."
            Case UST_AUSLAND
                Return "Die Leistung ist im Inland nicht steuerbar (§ 3a UStG); deutsche Umsatzsteuer wird nicht berechnet."
            Case Else
                Return ""
        End Select
    End Function

End Module
