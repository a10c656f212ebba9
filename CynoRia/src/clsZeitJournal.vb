Option Explicit On
Option Strict On
Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>
''' Schreibt jede Änderung der Zeiterfassung als neue Zeile an die Journal-Datei des Anwenders.  _
''' Eine Zeile besteht aus: Zeit TAB Art TAB Kennung [TAB Feld=Wert ...]
'''   V  Verfahren anlegen oder ändern
'''   E  Eintrag anlegen oder ändern
'''   U  Eintrag in eine Rechnung übertragen
'''   X  Verfahren löschen
'''   L  Eintrag löschen
'''   Z  Verfahren mit einem anderen zusammenführen
''' <example>
'''   Name der Journal-Datei: "Journal_[Anmeldung].txt" im Zeiterfassungsordner
'''   Zeichenweise Speicherung: UTF8
'''   Feldtrennung per Tabulatorzeichen TAB
''' </example>
''' </summary>
Public Class clsZeitJournal
    Private ReadOnly strDatei As String
    Private datMindest As DateTime

    ''' <summary>
    ''' Einstellbar, um bei Tests voraussehbare Zeiten erzeugen zu können
    ''' </summary>
    Property Uhr As Func(Of DateTime) = Function() DateTime.UtcNow
    ''' <summary>
    ''' Was geschehen soll, wenn ein "Schreiben" fehlschlägt: Liefert die Funktion True,  _
    ''' wird das Schreiben erneut versucht, z.B. nach Rückfrage in einem Dialog.
    ''' </summary>
    Property BeiFehler As Func(Of Exception, Boolean)

    Public Const ABGEBROCHEN As String = "#ABGEBROCHEN"

    ''' <param name="strOrdner">Zeiterfassungsordner, erkennbar an den enthaltenen Dateien: "Journal_[Anmeldung].txt"</param>
    ''' <param name="strAnmeldung">Name des Anwenders, z.B. von "Environment.UserName"</param>
    Public Sub New(ByVal strOrdner As String, ByVal strAnmeldung As String)
        Dim strName As String = strAnmeldung
        ' Example: "a:b" becomes "a_b".
        For Each c As Char In Path.GetInvalidFileNameChars
            strName = strName.Replace(c, CChar("_"))
        Next

        ' Matches the pattern "Journal_*.txt" that clsZeitStand.Lesen reads.
        strDatei = Path.Combine(strOrdner, "Journal_" & strName & ".txt")
    End Sub

    ''' <summary>
    ''' dient der Vergabe einer chronologisch richtigen Zeit für das nächste Schreiben  _
    ''' anhand der neuesten Zeit eines gelesenen Stands.
    ''' </summary>
    Public Sub Stand_beachten(ByVal s As clsZeitStand)
        ' Call after every read so that new lines sort after everything read, even if this
        ' machine's clock is behind.
        If s.NeuesteZeit > datMindest Then datMindest = s.NeuesteZeit
    End Sub

    Public Shared Function Neue_Kennung() As String
        ' 32 hex digits without hyphens, so the id needs no masking.
        Return Guid.NewGuid.ToString("N")
    End Function

    Public Shared Function Maskieren(ByVal s As String) As String
        ' The backslash is escaped first so the escapes added afterwards are not doubled.
        ' Nothing becomes "".
        Return If(s, "").Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Public Shared Function Demaskieren(ByVal s As String) As String
        Dim sb As New Text.StringBuilder
        For i As Integer = 0 To s.Length - 1
            ' An unknown escape yields the character itself, so "\\" becomes "\". A trailing
            ' lone backslash is kept.
            If (s(i) = "\"c) AndAlso (i + 1 < s.Length) Then
                i += 1
                Select Case s(i)
                    Case "r"c
                        sb.Append(vbCr)
                    Case "n"c
                        sb.Append(vbLf)
                    Case "t"c
                        sb.Append(vbTab)
                    Case Else
                        sb.Append(s(i))
                End Select
            Else
                sb.Append(s(i))
            End If
        Next
        Return sb.ToString
    End Function

    Private Shared Function Feld(ByVal strName As String, ByVal strWert As String) As String
        Return strName & "=" & Maskieren(strWert)
    End Function
    Private Shared Function Zahl(ByVal d As Decimal) As String
        Return d.ToString(CultureInfo.InvariantCulture)
    End Function
    Private Shared Function Datum(ByVal d As DateTime) As String
        ' Round-trip format; Lesen parses it back with the same DateTimeKind.
        Return d.ToString("o", CultureInfo.InvariantCulture)
    End Function

    Private Sub Schreiben(ByVal strArt As String, ByVal strId As String, ByVal ParamArray felder() As String)
        Dim datNeu = Uhr.Invoke
        ' Example: the clock gives T and datMindest is already T, so the line gets T plus one
        ' tick. This makes times strictly increasing even when the clock runs behind the
        ' journal.
        If datNeu <= datMindest Then datNeu = datMindest.AddTicks(1)   ' streng steigende Zeiten, damit  _
        ' das Journal später eindeutig sortiert werden kann.
        datMindest = datNeu

        ' String bauen und als UTF8 speichern, mit Zeilenende
        Dim strZeile As String = String.Join(vbTab, New String() {Datum(datNeu), strArt, strId}.Concat(felder)) & vbLf
        Dim baZeile As Byte() = New UTF8Encoding(False).GetBytes(strZeile)

        Dim e As Exception
        Do
            e = Nothing
            ' Ten attempts 100 ms apart, about one second per round, before BeiFehler is
            ' asked.
            For n As Integer = 1 To 10   ' falls die Datei gerade gesperrt ist, ein paar Mal nachfragen
                Try
                    Directory.CreateDirectory(Path.GetDirectoryName(strDatei))

                    ' FileShare.Read lets readers in. A second writer to the same file gets an
                    ' IOException, which is retried.
                    Using st As New FileStream(strDatei, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.Read)
                        If st.Length > 0 Then   ' prüfen, ob die letzte Zeile vollständig ist
                            st.Seek(-1, SeekOrigin.End)
                            ' The previous write was cut off. Ending it with TAB, the marker
                            ' and LF makes Lesen skip it, and the new line starts on its own
                            ' line.
                            If st.ReadByte <> CByte(Asc(vbLf)) Then   ' die Datei wurde unfertig geschlossen
                                ' Die unvollständige Zeile mit einer Markierung abschließen,
                                ' damit sie beim Lesen übergangen wird.
                                Dim ba As Byte() = New UTF8Encoding(False).GetBytes(vbTab & ABGEBROCHEN & vbLf)
                                st.Seek(0, SeekOrigin.End)
                                st.Write(ba, 0, ba.Length)
                            End If
                        End If
                        st.Seek(0, SeekOrigin.End)
                        st.Write(baZeile, 0, baZeile.Length)
                        ' Forces the bytes to disk before the change counts as saved.
                        st.Flush(True)
                    End Using

                    Return
                Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                    e = ex
                    Threading.Thread.Sleep(100)
                End Try
            Next
        Loop While BeiFehler IsNot Nothing AndAlso BeiFehler.Invoke(e)

        ' Laufwerk entnommen, wegen Zugriffsrechten schreibgeschützt, gesperrt...
        Throw New clsZeitNichtGespeichert(e)
    End Sub

    ''' <summary>
    ''' Anlage oder Änderung speichern
    ''' </summary>
    Public Sub Verfahren_speichern(ByVal v As clsZeitVerfahren)
        ' Nothing also compares equal to "". The new Id is set on the passed object.
        If v.Id = "" Then v.Id = Neue_Kennung()
        Schreiben("V", v.Id,
                Feld("Zeichen", v.Zeichen),
                Feld("Mandant", v.Mandant),
                Feld("Satz1", Zahl(v.Stundensatz1)),
                Feld("Satz2", Zahl(v.Stundensatz2)),
                Feld("Takt", Zahl(v.Takt)),
                Feld("Rechnung", v.Rechnungsdatei)
        )
    End Sub

    ''' <summary>
    ''' Anlage oder Änderung speichern
    ''' </summary>
    Public Sub Eintrag_speichern(ByVal e As clsZeitEintrag)
        If e.Id = "" Then e.Id = Neue_Kennung()
        ' UebertragenIn and Geloescht are not written; Lesen carries them over from earlier
        ' lines.
        Schreiben("E", e.Id,
                Feld("Verfahren", e.VerfahrenId),
                Feld("Person", e.Person),
                Feld("Datum", Datum(e.Datum)),
                Feld("Start", Datum(e.Start)),
                Feld("Laeuft", If(e.Laeuft, "1", "0")),
                Feld("Minuten", Zahl(e.Minuten)),
                Feld("Takt", Zahl(e.Takt)),
                Feld("Taetigkeit", e.Taetigkeit),
                Feld("Satz", Zahl(e.Stundensatz))
        )
    End Sub

    Public Sub Verfahren_loeschen(ByVal strId As String)
        Schreiben("X", strId)
    End Sub

    Public Sub Eintrag_loeschen(ByVal strId As String)
        Schreiben("L", strId)
    End Sub

    Public Sub Eintrag_uebertragen(ByVal strId As String, ByVal strRechnung As String)
        ' Lesen requires the Rechnung key for U lines.
        Schreiben("U", strId, Feld("Rechnung", strRechnung))
    End Sub

    Public Sub Verfahren_zusammenfuehren(ByVal strVonId As String, ByVal strNachId As String)
        Schreiben("Z", strVonId, Feld("Ziel", strNachId))
    End Sub

    Public Function Starten(ByVal stand As clsZeitStand, ByVal strVerfahrenId As String, ByVal strPerson As String, ByVal decStundensatz As Decimal, ByVal intTakt As Integer) As clsZeitEintrag
        Dim e As clsZeitEintrag = stand.Laufender_Eintrag(strPerson)
        ' Uses the passed stand. If stopping fails, the exception propagates and no new entry
        ' is written.
        If e IsNot Nothing Then Stoppen(e)

        Dim datStart As DateTime = Uhr.Invoke
        e = New clsZeitEintrag With {
            .VerfahrenId = strVerfahrenId,
            .Person = strPerson,
            .Datum = datStart.ToLocalTime.Date,
            .Start = datStart,
            .Laeuft = True,
            .Stundensatz = decStundensatz,
            .Takt = intTakt
        }
        Eintrag_speichern(e)

        Return e
    End Function

    Public Sub Stoppen(ByVal e As clsZeitEintrag)
        Dim intAlteMinuten As Integer = e.Minuten
        ' Rounds up, so 61 seconds count as 2 minutes. A clock behind Start adds 0. The
        ' minutes are added to those already recorded.
        e.Minuten += Math.Max(0, CInt(Math.Ceiling((Uhr.Invoke - e.Start).TotalMinutes)))
        e.Laeuft = False

        Try
            Eintrag_speichern(e)
        Catch ex As clsZeitNichtGespeichert  ' den alten Zustand des Eintrags wiederherstellen
            e.Minuten = intAlteMinuten
            e.Laeuft = True
            Throw
        End Try
    End Sub
End Class
