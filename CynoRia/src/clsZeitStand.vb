Option Explicit On
Option Strict On
Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>
''' Der !AKTUELLE! Stand, der aus den Zeilen aller Journal-Dateien gebildet wird, die  _
''' im Zeiterfassungsordner liegen und auf allen Rechnern verfügbar sind.
''' 
''' Das Serversystem lässt Konflikte zu, die durch eine Laufwerkssynchronisierung der  _
''' Ordner sehr kurzfristig entstehen können. Die Konfliktvermeidung liegt bei den Pro-  _
''' gramminstanzen, die zu jeder Zeit in der Lage sein sollen, den aktuellen Stand richtig  _
''' anzuzeigen. Insbesondere ist zu verhindern, dass bei einem Einzelnutzer-Betrieb  _
''' Konflikte auftreten:
'''   Ein Word-Plugin vom Server kann zeitgleich zum Hauptprogramm von anderem Server  _
'''   laufen, oder von einem lokalen Laufwerk. Im Einzelnutzer-Betrieb sollte natürlich  _
'''   zu jeder Zeit auf allen Instanzen der aktuelle Stand angezeigt sein.
''' 
''' 2024-09 Konfliktvermeidung
'''   Dazu muss jeder Nutzer immer nur in seine eigene Journal-Datei schreiben  _
'''   und aus allen Journal-Dateien lesen.
''' 2024-09 Dateien anhängen
'''   Oft ist beim Zeilenabruf das Lesen der ganzen Datei notwendig, da der aktuelle Stand  _
'''   nicht automatisch überwacht wird. Daher wurde die Journal-Gesamt-Datei durch  _
'''   Journal-Teile-Dateien ersetzt.
'''</summary>
Public Class clsZeitStand
    Private ReadOnly dicVerfahren As New Dictionary(Of String, clsZeitVerfahren)
    Private ReadOnly dicEintraege As New Dictionary(Of String, clsZeitEintrag)
    ''' <summary>
    ''' Zuordnung zusammengeführter Verfahren auf ihr Ziel-Verfahren
    ''' </summary>
    Private ReadOnly dicZiel As New Dictionary(Of String, String)
    ''' <summary>
    ''' Laufender Zähler
    ''' </summary>
    Property UebergangeneZeilen As Integer
    ''' <summary>
    ''' Laufender Zähler
    ''' </summary>
    Property AbgebrocheneZeilen As Integer
    ''' <summary>
    ''' Laufender Höchstwert
    ''' </summary>
    Property NeuesteZeit As DateTime

    ''' <summary>
    ''' Alle Journaldateien im Zeiterfassungsordner lesen und zum aktuellen Stand zusammenfassen.
    ''' </summary>
    Public Shared Function Lesen(ByVal strOrdner As String) As clsZeitStand
        ' A missing folder yields an empty state, with zero counters and NeuesteZeit at
        ' DateTime.MinValue.
        Dim stand As New clsZeitStand

        If Directory.Exists(strOrdner) = False Then
            ' nix zu holen
        Else
            Dim lst As New List(Of Zeile)

            For Each strDatei As String In Directory.GetFiles(strOrdner, "Journal_*.txt")
                Dim strText As String
                ' The writer holds the file open for writing, so the reader must allow
                ' ReadWrite sharing or the open fails.
                Using s As New FileStream(strDatei, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                    Using st As New StreamReader(s, Encoding.UTF8)
                        strText = st.ReadToEnd
                    End Using
                End Using
                ' Splitting on LF leaves the text after the last LF as the final element.
                ' "a\nb\n" gives "a", "b", "" (normal). "a\nb" gives "a", "b", and the cut-off
                ' "b" is counted as aborted and never applied.
                Dim strZeilen() As String = strText.Split(CChar(vbLf))
                With strZeilen(strZeilen.Length - 1)  ' die letzte Zeile
                    If .Length > 0 Then
                        stand.AbgebrocheneZeilen += 1
                    Else   ' der Normalfall: String-Ende nach dem letzten Zeilentrenn-Zeichen; die Zeile existiert gar nicht.
                    End If
                End With
                For intNr As Integer = 0 To strZeilen.Length - 2
                    ' Tolerates CRLF line ends.
                    Dim strZeile As String = strZeilen(intNr).TrimEnd(CChar(vbCr))
                    ' Clsztjournal.Schreiben appends this marker to a line left incomplete.
                    ' Such lines are counted, not applied.
                    If strZeile.EndsWith(vbTab & clsZeitJournal.ABGEBROCHEN, StringComparison.Ordinal) Then   ' abgebrochene Zeilen mit Markierung
                        stand.AbgebrocheneZeilen += 1
                    Else
                        Dim strTeile() As String = strZeile.Split(CChar(vbTab))
                        Dim datZeit As DateTime
                        ' Every line needs a time, a kind and an id. RoundtripKind keeps the
                        ' "Z" of the written timestamps as UTC.
                        If (strTeile.Length < 3) OrElse (DateTime.TryParse((strTeile(0)), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, datZeit) = False) Then
                            stand.UebergangeneZeilen += 1
                        Else
                            ' Lets clsZeitJournal.Stand_beachten issue times later than every
                            ' line read, including other users' lines.
                            If datZeit > stand.NeuesteZeit Then stand.NeuesteZeit = datZeit
                            lst.Add(New Zeile With {.Zeit = datZeit, .Datei = Path.GetFileName(strDatei), .Nummer = intNr, .Teile = strTeile})
                        End If
                    End If
                Next
            Next

            ' Chronologisch nach Zeit, Dateiname und Zeilennummer einlesen (eindeutig auch bei gleicher Zeit)
            For Each z As Zeile In lst.OrderBy(Function(x) x.Zeit).ThenBy(Function(x) x.Datei, StringComparer.Ordinal).ThenBy(Function(x) x.Nummer)
                ' Order matters: V and E replace the whole record, while U and L only touch an
                ' entry that already exists. A U or L sorted before its E is therefore lost.
                ' Ties on time are broken by file name, then line number.
                stand.Anwenden(z.Teile)
            Next
        End If

        Return stand
    End Function

    ''' <summary>
    ''' Einfachheitshalber für reine Abfragen (z.B. Word-Plugin-Eingabehilfe): _
    ''' Von Laufwerk lesen, wenn nicht zugreifbar: nix lesen, kein Fehler
    ''' Nicht für Änderungen verwenden.
    ''' </summary>
    Public Shared Function Lesen_wenn_erreichbar(ByVal strOrdner As String) As clsZeitStand
        Try
            ' Returns Nothing on I/O or access errors, so callers must tell "unreachable"
            ' apart from an empty state. Other exceptions still propagate.
            Directory.CreateDirectory(strOrdner)
            Return Lesen(strOrdner)
        Catch ex As IO.IOException
            Return Nothing
        Catch ex As UnauthorizedAccessException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Eine Zeile einer Journaldatei auf den Stand anwenden.
    ''' </summary>
    Private Sub Anwenden(ByVal t() As String)   ' Teile einer Zeitbuchungszeile
        ' Lesen guarantees at least three parts.
        Dim strId As String = t(2)
        Dim dicT As New Dictionary(Of String, String)
        ' "Feld" liefert den Wert ODER eine leere Zeichenkette, wenn das Feld in dem Datensatz nicht vorkommt.
        Dim Feld As Func(Of String, String) = Function(k) If(dicT.ContainsKey(k), dicT(k), "")
        ' Fields start at index 3 as "key=value". The split is at the first "=", so values may
        ' contain "=". Parts without a key are ignored, and for duplicate keys the last one
        ' wins.
        For intFeld As Integer = 3 To t.Length - 1
            Dim intTrenn As Integer = t(intFeld).IndexOf("="c)
            If intTrenn > 0 Then
                dicT(t(intFeld).Substring(0, intTrenn)) = clsZeitJournal.Demaskieren(t(intFeld).Substring(intTrenn + 1))
            End If
        Next

        Dim blnLesen As Boolean
        Select Case t(1)
            Case "V"
                ' The Rechnung key must be present even when empty. Missing numbers other than
                ' Satz1 become 0.
                blnLesen = dicT.ContainsKey("Rechnung") AndAlso Ist_Zahl(Feld("Satz1"))
            Case "E"   ' Eintrag
                blnLesen = (Feld("Verfahren") <> "") AndAlso Ist_Zahl(Feld("Minuten")) AndAlso Ist_Zahl(Feld("Satz"))
            Case "U"   ' Zeiteinträge übertragen
                blnLesen = dicT.ContainsKey("Rechnung")
            Case "Z"   ' Verfahren zusammenführen
                blnLesen = Feld("Ziel") <> ""
            Case "X", "L"   ' Löschung von Verfahren und Einträgen unabhängig davon, welchen Inhalt sie hatten.
                blnLesen = True
            ' Counted as skipped, so an older program ignores kinds written by a newer one.
            Case Else   ' zukünftige neue Arten: wegen Abwärtskompatibilität nicht einlesen.
                blnLesen = False
        End Select

        If blnLesen = False Then
            UebergangeneZeilen += 1
            Return
        End If

        Select Case t(1)
            Case "V"
                ' Replaces the whole record; absent fields become "" or 0.
                dicVerfahren(strId) = New clsZeitVerfahren With {
                    .Id = strId,
                    .Zeichen = Feld("Zeichen"),
                    .Mandant = Feld("Mandant"),
                    .Stundensatz1 = Zahl(Feld("Satz1")),
                    .Stundensatz2 = Zahl(Feld("Satz2")),
                    .Takt = CInt(Zahl(Feld("Takt"))),
                    .Rechnungsdatei = Feld("Rechnung")
                }
            Case "E"   ' Eintrag
                Dim altEintrag As clsZeitEintrag = Nothing
                dicEintraege.TryGetValue(strId, altEintrag)
                ' A rewritten entry keeps UebertragenIn and Geloescht from its predecessor,
                ' because E lines never carry them. Re-saving an entry cannot undo a transfer
                ' or a deletion.
                dicEintraege(strId) = New clsZeitEintrag With {
                    .Id = strId,
                    .VerfahrenId = Feld("Verfahren"),
                    .Person = Feld("Person"),
                    .Datum = Datum(Feld("Datum")),
                    .Start = Datum(Feld("Start")),
                    .Laeuft = Feld("Laeuft") = "1",
                    .Minuten = CInt(Zahl(Feld("Minuten"))),
                    .Takt = CInt(Zahl(Feld("Takt"))),
                    .Taetigkeit = Feld("Taetigkeit"),
                    .Stundensatz = Zahl(Feld("Satz")),
                    .UebertragenIn = If(altEintrag Is Nothing, "", altEintrag.UebertragenIn),
                    .Geloescht = (altEintrag IsNot Nothing) AndAlso altEintrag.Geloescht
                }
            Case "U"   ' Zeiteinträge übertragen
                ' Ignored if the entry is not known yet.
                If dicEintraege.ContainsKey(strId) Then dicEintraege(strId).UebertragenIn = Feld("Rechnung")
            Case "X"  ' Verfahren löschen
                ' Only the Verfahren is removed; its entries remain in dicEintraege.
                dicVerfahren.Remove(strId)
            Case "L"
                If dicEintraege.ContainsKey(strId) Then dicEintraege(strId).Geloescht = True
            Case "Z"   ' Verfahren zusammenführen
                ' The source's entries stay and are reached through Ziel. If a V line for the
                ' source id comes later, it is listed again, but Verfahren_suchen still
                ' resolves to the target.
                dicZiel(strId) = Feld("Ziel")
                dicVerfahren.Remove(strId)
        End Select
    End Sub

    ''' <summary>
    ''' The format is invariant, so "," is a thousands separator, not a decimal point. An empty
    ''' string is not a number.
    ''' </summary>
    Private Shared Function Ist_Zahl(ByVal s As String) As Boolean   ' für Bedingung zum Lesen von Zahlenfeldern
        Dim d As Decimal
        Return Decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, d)
    End Function
    ''' <summary>
    ''' Unparsable or empty text gives 0.
    ''' </summary>
    Private Shared Function Zahl(ByVal s As String) As Decimal
        Dim d As Decimal
        Decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, d)
        Return d
    End Function
    ''' <summary>
    ''' Unparsable or empty text gives DateTime.MinValue.
    ''' </summary>
    Private Shared Function Datum(ByVal s As String) As DateTime
        Dim d As DateTime
        DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, d)
        Return d
    End Function

    Private Function Ziel(ByVal strId As String) As String
        ' Ein zusammengeführtes Verfahren wird auf sein Ziel umgehängt.
        For i As Integer = 0 To 99   ' Schutz vor Endlos-Schleife
            Dim strZiel As String = Nothing
            If dicZiel.TryGetValue(strId, strZiel) = False Then Exit For
            strId = strZiel
        Next
        Return strId
    End Function

    ''' <summary>
    ''' Vorhandene Verfahren des aktuellen Stands
    ''' </summary>
    Public ReadOnly Property Verfahren() As List(Of clsZeitVerfahren)
        Get
            Return dicVerfahren.Values.ToList
        End Get
    End Property
    ''' <summary>
    ''' Das Verfahren im aktuellen Stand
    ''' </summary>
    Public Function Verfahren_suchen(ByVal strId As String) As clsZeitVerfahren
        Dim v As clsZeitVerfahren = Nothing
        ' The id is resolved through merges first. The result is Nothing if the target was
        ' deleted or is unknown.
        dicVerfahren.TryGetValue(Ziel(strId), v)
        Return v
    End Function
    ''' <summary>
    ''' 2024-08 bessere Identifikation bei Nach-Anlage eines Verfahrens, daher ausserdem  _
    ''' Vorkehrung zur Vermeidung der Doppelanlage bei gleichzeitiger Anlage
    ''' </summary>
    Public Function Verfahren_mit_Zeichen(ByVal strZeichen As String) As List(Of clsZeitVerfahren)
        strZeichen = strZeichen.Trim
        ' Can return several matches, e.g. when two instances created the same Zeichen at the
        ' same time.
        Return dicVerfahren.Values.Where(Function(v) String.Equals(v.Zeichen.Trim, strZeichen, StringComparison.CurrentCultureIgnoreCase)).ToList
    End Function

    ''' <summary>
    ''' Nicht gelöschte Einträge des Verfahrens (inclusive der zusammengeführten Verfahren), nach Datum sortiert
    ''' </summary>
    Public Function Eintraege(ByVal strVerfahrenId As String) As List(Of clsZeitEintrag)
        Dim strZiel As String = Ziel(strVerfahrenId)
        ' Compares resolved ids, so entries of merged sources are included.
        Return dicEintraege.Values.Where(Function(e) e.Geloescht = False AndAlso Ziel(e.VerfahrenId) = strZiel).OrderBy(Function(e) e.Datum).ToList
    End Function

    Public Function Offene_Eintraege(ByVal strVerfahrenId As String) As List(Of clsZeitEintrag)
        ' Open means not transferred and not running.
        Return Eintraege(strVerfahrenId).Where(Function(e) (e.UebertragenIn = "") AndAlso (e.Laeuft = False)).ToList
    End Function

    ''' <summary>
    ''' Der Eintrag für eine Person, der gerade läuft und nicht gelöscht ist (vorauss. gibt es davon maximal einen pro Person)
    ''' </summary>
    Public Function Laufender_Eintrag(ByVal strPerson As String) As clsZeitEintrag
        ' If there are several, which one is returned is not defined.
        Return dicEintraege.Values.FirstOrDefault(Function(e) (e.Laeuft = True) AndAlso (e.Geloescht = False) AndAlso (e.Person = strPerson))
    End Function
    ''' <summary>
    ''' Datum des letzten Eintrags des Verfahrens
    ''' </summary>
    Public Function Zuletzt(ByVal strVerfahrenId As String) As DateTime
        Dim lst As List(Of clsZeitEintrag) = Eintraege(strVerfahrenId)
        If lst.Count = 0 Then
            ' In a DateTime function this yields DateTime.MinValue.
            Return Nothing
        Else
            Return lst.Max(Function(e) e.Datum)
        End If
    End Function

    Private Structure Zeile
        Public Zeit As DateTime
        Public Datei As String
        Public Nummer As Integer
        Public Teile() As String
    End Structure
End Class
