''' <summary>
''' Keeps a call counter in the fifth line of a five-line text file, after four name lines.
''' Datei_schreiben encodes the module field lngAufrufe into that line; Aufrufe_entschluesseln reads
''' its units digit from position 4 and its tens digit from position 8. Testaufrufe_lesen also
''' compares the first three characters with a check value. Many working values are module fields
''' that these routines overwrite.
''' </summary>
Module modSchluessel
    Public strRichtigername As String
    Public strFalschername As String
    Public strSystemPfad As String
    Public strLizenzdatei As String
    Public strHersteller As String
    Public strProdukt As String
    Public strName As String
    Public strRegistrierung As String
    Public strSchluessel As String
    Public dateTag1 As Date
    Public dblTag1Zahl As Double
    Public dateTag30 As Date
    Public dblTag30Zahl As Double
    Public bolTestablauf As Boolean
    Public lngAufrufe As Integer
    ''' <summary>
    ''' The ByRef parameters hide the module fields of the same names, so the caller's variables are
    ''' filled. On any error lngAufrufe becomes 0 and the untyped return value stays Nothing.
    ''' </summary>
    Public Function Datei_lesen(ByRef strHersteller As String, ByRef strProdukt As String, ByRef strName As String, ByRef strRegistrierung As String, ByRef lngAufrufe As Integer)
        Dim shtDateiNummer As Short
        On Error GoTo Fehler

        shtDateiNummer = FreeFile()
        FileOpen(shtDateiNummer, strLizenzdatei, OpenMode.Input)
        strHersteller = LineInput(shtDateiNummer)
        strProdukt = LineInput(shtDateiNummer)
        strName = LineInput(shtDateiNummer)
        strRegistrierung = LineInput(shtDateiNummer)
        strNeu = LineInput(shtDateiNummer)
        FileClose(shtDateiNummer)
        lngAufrufe = Aufrufe_entschluesseln(strNeu)
        Datei_lesen = lngAufrufe
        Exit Function

Fehler:
        lngAufrufe = 0
    End Function
    Public strNeu As String
    Public lngHilfszahl1 As Integer
    Public strZwischenZahl As String
    Public strEiner As String
    Public strZehner As String
    Public lngPrüfzahl As Integer

    Public Sub Datei_schreiben()
        ' Neue Datei anlegen, bzw. altes überschreiben
        Dim shtDateiNummer As Short
        ' Neue Prüfzahl durch Verschlüsselung der letzten zwei Ziffern + mal Konstante erstellen
        strZwischenZahl = lngAufrufe
        ' Check prefix: for 5 calls, (5 + 3) * 127 = 1016, and its first three digits give 101.
        lngHilfszahl1 = (lngAufrufe + 3) * 127
        lngHilfszahl1 = Left(lngHilfszahl1, 3)
        ' Padding to two digits makes Left return the tens digit, so 5 becomes "05".
        If lngAufrufe < 10 Then strZwischenZahl = "0" & lngAufrufe
        strEiner = Right(strZwischenZahl, 1)
        ' Units digits are encoded through this permutation, the inverse of the table in
        ' Aufrufe_entschluesseln; the tens table covers only the digits 0 to 3.
        Select Case strEiner
            Case 1
                strEiner = 5
            Case 2
                strEiner = 6
            Case 3
                strEiner = 4
            Case 4
                strEiner = 7
            Case 5
                strEiner = 3
            Case 6
                strEiner = 8
            Case 7
                strEiner = 2
            Case 8
                strEiner = 0
            Case 9
                strEiner = 1
            Case 0
                strEiner = 9
        End Select
        strZehner = Left(strZwischenZahl, 1)
        Select Case strZehner
            Case 0
                strZehner = 7
            Case 1
                strZehner = 6
            Case 2
                strZehner = 3
            Case 3
                strZehner = 1
        End Select
        ' For 5 calls: 101 * 349 = 35249, so the line becomes "101" & "3" & "249" & "7" & "352" &
        ' "65" = "1013249735265", with the units code at position 4 and the tens code at position
        ' 8.
        strZwischenZahl = lngHilfszahl1 & strEiner & Right(lngHilfszahl1 * 349, 3) _
                    & strZehner & Left(lngHilfszahl1 * 349, 3) & lngAufrufe * 13
        shtDateiNummer = FreeFile()
        ' Output mode overwrites the file and writes the module fields strHersteller to
        ' strRegistrierung, so these must be filled beforehand.
        FileOpen(shtDateiNummer, strLizenzdatei, OpenMode.Output)
        PrintLine(shtDateiNummer, strHersteller)
        PrintLine(shtDateiNummer, strProdukt)
        PrintLine(shtDateiNummer, strName)
        PrintLine(shtDateiNummer, strRegistrierung)
        PrintLine(shtDateiNummer, strZwischenZahl)
        FileClose(shtDateiNummer)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Die Zahl der Aufrufe aus der fünften Zeile der Lizenzdatei (Einer an Stelle 4, Zehner an Stelle 8)
    ''' </summary>
    Private Function Aufrufe_entschluesseln(ByVal strZeile As String) As Integer
        ' Mid counts from 1; this also overwrites the module fields strZehner and strEiner.
        strZehner = Mid(strZeile, 8, 1)
        strEiner = Mid(strZeile, 4, 1)
        Select Case strEiner
            Case 5
                strEiner = 1
            Case 6
                strEiner = 2
            Case 4
                strEiner = 3
            Case 7
                strEiner = 4
            Case 3
                strEiner = 5
            Case 8
                strEiner = 6
            Case 2
                strEiner = 7
            Case 0
                strEiner = 8
            Case 1
                strEiner = 9
            Case 9
                strEiner = 0
        End Select
        Select Case strZehner
            Case 7
                strZehner = 0
            Case 6
                strZehner = 1
            Case 3
                strZehner = 2
            Case 1
                strZehner = 3
            Case 8
                strZehner = 4
            Case 0
                strZehner = 5
        End Select
        ' "0" and "5" give CInt("05") = 5. A non-digit character makes the numeric Select Case
        ' comparison throw InvalidCastException.
        Return CInt(strZehner & strEiner)
    End Function

    ''' <summary>
    ''' Verbleibende Testaufrufe aus der fünften Zeile der Lizenzdatei; 0, wenn die Zeile die Prüfung nicht besteht
    ''' (dieselbe Prüfzahl wie in frmDemo.Daten_prüfen)
    ''' </summary>
    Public Function Testaufrufe_lesen(ByVal strZeile As String) As Integer
        Try
            Dim intAufrufe As Integer = Aufrufe_entschluesseln(strZeile)
            ' Recomputes the check prefix from the decoded count; for "1013249735265" both sides
            ' are 101, so 5 is returned.
            If CInt(Left(strZeile, 3)) <> CDbl(Left(CStr((intAufrufe + 3) * 127), 3)) Then Return 0
            Return intAufrufe
        Catch ex As InvalidCastException
            Return 0
        End Try
    End Function
End Module
