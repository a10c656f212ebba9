' Checks and formats numeric input and manages sequential invoice numbers kept as a counter in
' Rechnungsnummer.dat. The numbers are built from strAnfang, zero padding and strEnde.
' Rechnungsnummer_ermitteln proposes the next number and stores it in intRechnungsZahl.
' Nummer_zurueckschreiben must run after it: it re-reads the counter, moves the number past any
' value already taken, and writes it back. Both methods share module-level variables and report
' problems in message boxes.
Imports System.IO

Module modZahlPruefen
    Public Function Zahl_pruefen(strZahl As String) As String
        
        If IsNumeric(strZahl) = True Then
            ' IsNumeric and Format both follow the current culture, so under a German culture
            ' "1234,5" becomes "1.234,50".
            strZahl = Format(CDbl(strZahl), "##,##0.00")
            Zahl_pruefen = strZahl
        Else
            MsgBox("Sie haben keine Zahl in das Feld eingetragen." & vbNewLine &
                "Möglicherweise haben Sie ein unzulässiges Zeichen benutzt." & vbNewLine &
                "Bitte überprüfen Sie Ihre Eingaben.",
                vbOKOnly + vbInformation, "QuanoBex RVG premium: Falscher Eintrag")
            ' Returning an empty string lets the caller clear the field after an invalid entry.
            strZahl = ""
            Zahl_pruefen = strZahl
        End If
        

    End Function
    Public Function Rechnungsnummer_ermitteln()
        On Error GoTo ErrorHandler
        strRechnungsnummerpfad = strStrafkostenAllgemeinPfad & "Rechnungsnummer.dat"
        
        Dim eZahlTemp As Integer
        Dim RNummerzahl As String
        Dim hFile As Integer
        Dim strZahlTemp As String
        Dim strZahlTemp1 As String
        Dim strNull_Temp As String
        
        hFile = FreeFile() 'freien Kanal suchen
        'Prüfen, ob Rechnungsnummer schon vergeben
        If Dir(strRechnungsnummerpfad) <> vbNullString Then
            'Ja
            strZahlTemp1 = File.ReadAllText(strRechnungsnummerpfad)
            ' If the file text cannot be converted, control jumps to ErrorHandler, and the
            ' function returns Nothing instead of a number.
            strZahlTemp = CDbl(strZahlTemp1)
            If strZahlTemp <> "" Then
                eZahlTemp = CInt(strZahlTemp)
            End If
            ' For example, a stored 41 yields 42.
            RNummerzahl = (eZahlTemp + 1) 'Rechnungsnummer hochzählen
            FileClose(hFile)
        Else
            'Nein
            MsgBox("am eingetragenen Rechnungsnummerpfad findet sich keine" & vbNewLine &
                "Rechnungsnummerdatei. Bitte prüfen Sie dies." & vbNewLine &
                "Die Rechnungsnummer wird auf '1' gesetzt.",
                vbCritical + vbOKOnly, "QuanoBex RVG premium: Rechnungsnummerdatei fehlt")
            RNummerzahl = "1"
        End If
        
        ' Pads the counter to four digits. For example, 42 has two digits, so it gets "00" and
        ' becomes strAnfang & "0042" & strEnde. Counters with four or more digits get no padding.
        Select Case Len(RNummerzahl)
            Case 1
                strNull_Temp = "000"
            Case 2
                strNull_Temp = "00"
            Case 3
                strNull_Temp = "0"
            Case Else
                strNull_Temp = ""
        End Select
        strRechnungsnummer = strAnfang & strNull_Temp & RNummerzahl & strEnde
        ' Kept so that Nummer_zurueckschreiben can compare it with the file and persist it.
        intRechnungsZahl = RNummerzahl
        Rechnungsnummer_ermitteln = strRechnungsnummer 'Rechnungsnummer ist ja eine Funktion, und diese an das Hauptprogramm zurückgeben
        
        Exit Function
        
ErrorHandler:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbNewLine & Err.Description, vbCritical + vbOKOnly, "QuanoBex RVG premium: Fehlermeldung Rechnungsnummer ermitteln")
        Exit Function
    End Function
    Public Function Nummer_zurueckschreiben()
        On Error GoTo ErrorHandler
        strRechnungsnummerpfad = strStrafkostenAllgemeinPfad & "Rechnungsnummer.dat"
               
        Dim eZahlTemp As Short
        Dim Datei_loeschen As Short
        Dim strSpeicher As String
        Dim Null_Anzahl As String
        Dim strZahlTemp As String
        Dim killzahl As Short
        Datei_loeschen = FreeFile()
        Dim hFile As Short
        
        If Dir(strRechnungsnummerpfad) <> vbNullString Then 'Schaun
            hFile = FreeFile() 'freien Kanal suchen
            FileOpen(hFile, strRechnungsnummerpfad, OpenMode.Input) 'öffnen
            ' Only the first line is read. CShort fails above 32767, which sends control to
            ' ErrorHandler.
            strSpeicher = LineInput(hFile) 'Inhalt speichern
            If IsNumeric(strSpeicher) Then
                killzahl = CShort(strSpeicher) 'Rechnungsnummer aus Datei abgleichen
            End If
            ' If the file already holds this number or a higher one, the counter moves to the file
            ' value plus one and the number string is rebuilt. For example, a held 42 against a
            ' stored 42 becomes 43, giving "0043". A held 44 against a stored 42 stays 44.
            If intRechnungsZahl <= killzahl Then 'Prüfung, ob Rechnungsnummer höher als die letzte vergebene ist
                intRechnungsZahl = killzahl + 1 'Wenn niedriger oder gleich, dann wird die in der Datei gespeicherte Zahl um 1 erhöht
                Null_Anzahl = CShort(Len(CStr(intRechnungsZahl)))
                Select Case Null_Anzahl
                    Case 1
                        strZahlTemp = "000"
                    Case 2
                        strZahlTemp = "00"
                    Case 3
                        strZahlTemp = "0"
                    Case Else
                        strZahlTemp = ""
                End Select
                RechnungsnummerR = strAnfang & strZahlTemp & intRechnungsZahl & strEnde
                strRechnungsnummer = RechnungsnummerR
            End If
            FileClose(hFile)
            hFile = FreeFile()
            ' Output mode replaces the file contents, so the next read sees exactly this counter.
            FileOpen(hFile, strRechnungsnummerpfad, OpenMode.Output) 'zurückschreiben
            WriteLine(hFile, intRechnungsZahl) 'Rechnungsnummer in die eigentliche Datei schreiben
            FileClose(hFile)
        Else
            MsgBox("Die Rechnungsnummerdatei wurde nicht gefunden." & vbNewLine &
                "Bitte überprüfen Sie den Pfad unter Einstellungen.",
                vbCritical + vbOKOnly, "QuanoBex RVG premium: Rechnungsnummer fehlt")
            ' Sets the abort flag for the caller and restores the form. The returned number is
            ' left unchanged.
            bolAbbruch = True
            frmStrafkosten.WindowState = FormWindowState.Normal
        End If
            
        Nummer_zurueckschreiben = strRechnungsnummer 'Rechnungsnummer ist ja eine Funktion, und diese an das Hauptprogramm zurückgeben
        Exit Function
        
ErrorHandler:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbNewLine & Err.Description, vbCritical + vbOKOnly, "QuanoBex RVG premium: Fehlermeldung Pflichtverteidigung")
        Exit Function
    End Function

    Public Function Datei_existiert(ByRef strDateipfad As String) As Boolean
        Dim bolErgebnis As Boolean = False
        ' File.Exists returns False instead of throwing for empty, invalid or inaccessible paths.
        If System.IO.File.Exists(strDateipfad) Then
            bolErgebnis = True
        Else
            bolErgebnis = False
        End If
        Return bolErgebnis
    End Function
End Module
