''' <summary>
''' Computes value-based fees from a fee table file chosen by modVariablen.intRVG. The file is read
''' as consecutive three-line rows: value bound, regular fee and alternative fee. Gebuehr_ermitteln
''' finds the row for an object value, may swap in the alternative fee through Tabelle49_anwenden,
''' applies the inkasso small-amount fee and the rate, then raises the result to Mindestgebuehr.
''' Gebuehr_ermitteln_PKH instead maps a fee from one fee column to the other. Both write their
''' result into the shared modVariablen.dblWertGebuehr, and intRVG must be set first because it
''' picks the table folder, the minimum fee and the small-amount fee.
''' </summary>
Module modWertgebuehren
    Public Function Gebuehr_ermitteln(ByRef dblWert As Double, ByVal dblGebuehrensatz As Double, Optional ByVal intTeil As Integer = 4, Optional ByVal bolInkasso As Boolean = False) As Double
        Dim strZeile As String
        Dim Inhalt As New Collection
        Dim dblWertAlt As Double
        Dim dblGebuehrAlt As Double
        Dim i As Integer

        Dim intTabellenlesen As Integer
        Dim clsG As New clsGrundeinstellungen

        On Error GoTo Err_HdR

        ' The key built from intRVG selects the table for that fee law year; an empty result sets
        ' the fee to 0 and shows a message.
        If clsG("RVG_" + modVariablen.intRVG.ToString + "\RVGtabelle.dat") <> "" Then
            intTabellenlesen = FreeFile()

            ' Die RVGtabelle aus der Datei in die Collection "Inhalt" einlesen
            FileOpen(intTabellenlesen, clsG("RVG_" + modVariablen.intRVG.ToString + "\RVGtabelle.dat"), OpenMode.Input)
            ' Each pass reads three lines, one table row, into the 1-based Collection; a line
            ' count that is not a multiple of three makes LineInput fail at the end and lands in
            ' Err_HdR.
            Do While Not EOF(intTabellenlesen) ' Loop until end of file.
                strZeile = LineInput(intTabellenlesen) ' Reads line.
                Inhalt.Add(strZeile)
                strZeile = LineInput(intTabellenlesen) ' Reads line.
                Inhalt.Add(strZeile)
                strZeile = LineInput(intTabellenlesen) ' Reads line.
                Inhalt.Add(strZeile)
            Loop
            FileClose(intTabellenlesen)

            ' Die Gebühr nach Tabelle auslesen
            i = 1
            ' Rows start at indices 1, 4, 7 and so on, and the loop stops at the first row whose
            ' bound is at least dblWert; with bounds 500 and 1000, a value of 700 stops at index
            ' 4. A value above the last bound reads past the end of the Collection and reaches
            ' Err_HdR.
            dblWertAlt = Inhalt(i)
            If dblWert > dblWertAlt Then
                Do While dblWert > dblWertAlt
                    i = i + 3
                    dblWertAlt = Inhalt(i)
                Loop
                dblWertAlt = Inhalt(i)
                dblWertGebuehr = Inhalt(i + 1)
                dblGebuehrAlt = Inhalt(i + 2)
            Else
                dblWertAlt = Inhalt(i)
                dblWertGebuehr = Inhalt(i + 1)
                dblGebuehrAlt = Inhalt(i + 2)
            End If

            ' The alternative fee is applied before the inkasso check, so the small-amount fee
            ' still wins for values up to 50.
            If Tabelle49_anwenden(intTeil) Then
                dblWertGebuehr = dblGebuehrAlt
            End If
            ' This applies only when Inkasso_Bagatellgebuehr is positive, that is, for intRVG 2021
            ' or later.
            If bolInkasso And dblWert <= 50 And Inkasso_Bagatellgebuehr() > 0 Then
                dblWertGebuehr = Inkasso_Bagatellgebuehr()
            End If
            ' Der Gebührensatz ist die letzte Variable, die eingesetzt wird!
            dblWertGebuehr = Format((dblWertGebuehr * dblGebuehrensatz), "#,##0.00")

            ' The floor comes after the rate: a table fee of 10 at rate 0.5 gives 5, which is
            ' raised to 15 under intRVG 2021 or later.
            If dblWertGebuehr < Mindestgebuehr() Then
                dblWertGebuehr = Mindestgebuehr()
            End If

        Else
            MsgBox("Die Datei RVGtabelle.dat wurde entfernt. Installieren Sie das Programm bitte erneut.", MsgBoxStyle.Information)
            dblWertGebuehr = 0
        End If

        Exit Function

' Any runtime error ends here with fee 0, including a non-numeric table line or reading past the
' last row.
Err_HdR:
        dblWertGebuehr = 0
        MsgBox("Der von Ihnen eingegebene Wert ist nicht mehr in der RVG-Tabelle enthalten." + vbNewLine + "Bitte führen Sie die RVG-Tabelle bis zu dem entsprechenden Wert fort.", vbCritical, "QuanoBex RVG premium: Wertgebühr")
        Resume Exit_HdR
Exit_HdR:
    End Function

    Public Function Gebuehr_ermitteln_PKH(ByRef dblBetragWahlanwalt As Double)
        Dim strZeile As String
        Dim Inhalt As New Collection
        Dim dblWertAlt As Double
        Dim ergebnis As Double
        Dim i As Integer
        Dim intTabellenlesen As Integer
        Dim clsG As New clsGrundeinstellungen

        On Error GoTo Err_HdR

        If clsG("RVG_" + modVariablen.intRVG.ToString + "\RVGtabelle.dat") <> "" Then
            intTabellenlesen = FreeFile()

            ' Die Gebühr nach Tabelle auslesen
            FileOpen(intTabellenlesen, clsG("RVG_" + modVariablen.intRVG.ToString + "\RVGtabelle.dat"), OpenMode.Input)
            Do While Not EOF(intTabellenlesen) ' Loop until end of file.
                strZeile = LineInput(intTabellenlesen) ' Reads line.
                Inhalt.Add(strZeile)
                strZeile = LineInput(intTabellenlesen) ' Reads line.
                Inhalt.Add(strZeile)
                strZeile = LineInput(intTabellenlesen) ' Reads line.
                Inhalt.Add(strZeile)
            Loop
            FileClose(intTabellenlesen)

            If modVariablen.bolPflichtverteidiger Then
                ' Pflichtverteidiger case: scans column two (indices 2, 5, 8 and so on) for the
                ' first regular fee at least the base fee, then takes column three of that row.
                ' For example, an amount of 390 at rate 1.3 gives a base of 300.
                i = 2
                dblWertAlt = Inhalt(i)
                ' ByRef: the caller's amount is overwritten with itself divided by the shared
                ' rate, giving the fee before the rate.
                dblBetragWahlanwalt = (dblBetragWahlanwalt) / modVariablen.dblGebuehrensatz
                If dblBetragWahlanwalt > dblWertAlt Then
                    Do While dblBetragWahlanwalt > dblWertAlt
                        i = i + 3
                        dblWertAlt = Inhalt(i)
                    Loop
                    ergebnis = Inhalt(i + 1)
                Else
                    ergebnis = Inhalt(i + 1)
                End If
            Else
                ' Otherwise column three (indices 3, 6, 9 and so on) is scanned and column two of
                ' the same row is taken, which is the reverse mapping.
                i = 3
                dblWertAlt = Inhalt(i)
                dblBetragWahlanwalt = (dblBetragWahlanwalt) / modVariablen.dblGebuehrensatz
                If dblBetragWahlanwalt > dblWertAlt Then
                    Do While dblBetragWahlanwalt > dblWertAlt
                        i = i + 3
                        dblWertAlt = Inhalt(i)
                    Loop
                    ergebnis = Inhalt(i - 1)
                Else
                    ergebnis = Inhalt(i - 1)
                End If
            End If

            dblWertGebuehr = ergebnis

            ' The shared rate is reapplied to the mapped fee, then the minimum fee is enforced.
            dblWertGebuehr = dblWertGebuehr * modVariablen.dblGebuehrensatz
            If dblWertGebuehr < Mindestgebuehr() Then
                dblWertGebuehr = Mindestgebuehr()
            End If

            Return dblWertGebuehr
        Else
            MsgBox("Die Datei RVGtabelle.dat wurde entfernt. Installieren Sie das Programm bitte erneut.", MsgBoxStyle.Information)
            dblWertGebuehr = 0
            Return dblWertGebuehr
        End If

Err_HdR:
        dblWertGebuehr = 0
        MsgBox("Der von Ihnen eingegebene Wert ist nicht mehr in der RVG-Tabelle enthalten." + vbNewLine + "Bitte führen Sie die RVG-Tabelle bis zu dem entsprechenden Wert fort.", vbCritical, "QuanoBex RVG premium: Wertgebühr ermitteln")
        Resume Exit_HdR
Exit_HdR:
    End Function
    Public Function Tabelle49_anwenden(intTeil As Integer) As Boolean
        ' intTeil 1 uses the alternative fee for either flag, 2 never uses it, 3 only for PKH, and
        ' any other value, including the default 4, only for Pflichtverteidiger.
        If intTeil = 1 Then
            Tabelle49_anwenden = modVariablen.bolPflichtverteidiger Or modVariablen.bolPKH
        ElseIf intTeil = 2 Then
            Tabelle49_anwenden = False
        ElseIf intTeil = 3 Then
            Tabelle49_anwenden = modVariablen.bolPKH
        Else
            Tabelle49_anwenden = modVariablen.bolPflichtverteidiger
        End If
    End Function

    Public Function Inkasso_Bagatellgebuehr() As Double
        ' Cases are tested top down: 2025 and later give 31.5, 2021 to 2024 give 30, and earlier
        ' years give 0, which disables the small-amount fee.
        Select Case modVariablen.intRVG
            Case Is >= 2025
                Return 31.5
            Case Is >= 2021
                Return 30
            Case Else
                Return 0
        End Select
    End Function

    Public Function Mindestgebuehr() As Double
        ' Mindestbetrag der Gebühr
        If modVariablen.intRVG >= 2021 Then
            Return 15
        Else
            Return 10
        End If
    End Function
End Module
