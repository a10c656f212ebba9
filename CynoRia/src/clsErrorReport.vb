' Appends a report on an exception to a log file and then, unless bolMeldung is False, shows the
' user a critical message box. The report has a timestamped message line, the source, one line per
' Data entry, and the stack trace from its last backslash onward, which the box also shows. Any
' error while writing is swallowed so the message box still appears.
Imports System.IO

Public Class clsErrorReport
    Public Shared Sub Log2SysTemp(ByVal Fehler As Exception, Optional ByVal bolMeldung As Boolean = True)
        Dim strFilename As String = String.Empty
        Dim StrWr As StreamWriter = Nothing
        Dim strZeit As String = String.Empty
        Dim strBenutzer As String = String.Empty
        Dim lngPos As Integer
        Dim myDictEntry As DictionaryEntry
        Dim lngPosEnd As Integer   '* speichert die Position der letzten Backslash im Namen
        Dim strModulname As String = String.Empty
        ' strStrafkostenSystem is joined to the file name with no separator, so it must already
        ' end with one.
        strFilename = strStrafkostenSystem & "QuanoBex-RVGpremium-Error.log"
        Try
            StrWr = New StreamWriter(strFilename, True)

            '* ----- Zeit und Benutzer vor jeden Eintrag
            strZeit = String.Format("{0} {1} Uhr", Now.ToShortDateString, Now.ToShortTimeString)

            StrWr.WriteLine(String.Format("{0,-22} Fehlermeldung: {1}", strZeit, Fehler.Message))
            ' Chr(0) padded to width 22 fills the timestamp column so follow-up lines align under
            ' the message, which puts a NUL character in the file.
            StrWr.WriteLine(String.Format("{0,-22} Herkunft: {1}", Chr(0), Fehler.Source))
            For Each myDictEntry In Fehler.Data
                StrWr.WriteLine(String.Format("{0, -22} Stacktrace: {1}", Chr(0), myDictEntry.Key.ToString + " " + myDictEntry.Value.ToString))
            Next
            '* ----- STACKTRACE Zeilennummern ermitteln (eigentlich die Dateinamen)
            strModulname = Fehler.StackTrace
            lngPos = 0
            lngPos = InStr(1, strModulname, "\", CompareMethod.Binary)
            Do While lngPos <> 0
                lngPosEnd = lngPos
                lngPos = InStr(lngPos + 1, strModulname, "\", CompareMethod.Binary)
            Loop
            strModulname = strModulname.Substring(lngPosEnd, strModulname.Length - lngPosEnd)
            StrWr.WriteLine(String.Format("{0,-22} Zeilennummer in {1}: {2}", Chr(0), Fehler.Source, strModulname))

            StrWr.Flush()
            StrWr.Close()
        Catch ex As Exception
            '* Ein Fehler beim Schreiben des Protokolls soll die Meldung des eigentlichen Fehlers nicht verhindern.
        Finally
            If StrWr IsNot Nothing Then StrWr.Close()
        End Try
        ' strModulname holds the trimmed trace only if the parsing above completed. Otherwise it
        ' keeps its last assigned value.
        If bolMeldung Then
            '* Auf die 1. öffenen - nur wenn die fehlermeldung vorher nicht unterdrückt wurde.
            MsgBox("Es ist folgender Fehler aufgetreten:" & vbCrLf & Fehler.Message & vbCrLf & "Fehlerquelle:" & vbCrLf & Replace(strModulname, ":", ": ") & vbCrLf & vbCrLf & "Sollte der Fehler wiederholt auftauchen, gehen Sie bitte wie folgt vor:" & vbCrLf & "1. Prüfen Sie anhand des Handbuchs ob ein Bedienungsfehler vorliegt." & vbCrLf & "2. Schauen Sie auf der Website www.kanzleisoftware.example nach ob der Fehler und eine Lösung bekannt sind (Fehlerdatenbank)" & vbCrLf & "3. Wenden Sie sich per E-Mail an den Support unter support@kanzleisoftware.example.", MsgBoxStyle.Critical)

        End If

    End Sub


End Class
