Option Explicit On
Option Strict On

Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization

''' <summary>
''' Persistenz des Adressbuchs: Die gesamte Adressliste wird als eine XML-Datei
''' (<c>Adressen.xml</c> im Adressbuch-Ordner) geschrieben.
''' </summary>
Public Module modAdressbuch

    ''' <summary>
    ''' Built once, because this constructor overload is not cached by the framework and would
    ''' generate a new serialization assembly on every call.
    ''' </summary>
    Private ReadOnly xs As New XmlSerializer(GetType(List(Of clsAdresse)), New XmlRootAttribute("Adressbuch"))

    ''' <summary>Vollständiger Pfad des Adressbuch-Ordners.</summary>
    Public Function Adressbuch_Ordner() As String
        ' Sibling folder "bdAdressen" of strPfadQuanoBexLocal, resolved to an absolute path; the
        ' trailing backslash lets Adressbuch_Datei append the file name. The separators are
        ' the system's before "..", which is resolved against the real folder also on Linux.
        Return Path.GetFullPath(Path.Combine(strPfadQuanoBexLocal.Replace("\"c, Path.DirectorySeparatorChar), "..", "bdAdressen")) & "\"
    End Function

    Public Function Adressbuch_Datei() As String
        Return Adressbuch_Ordner() & "Adressen.xml"
    End Function

    ''' <summary>Lädt sämtliche Adressen (sortiert nach Anzeigename).</summary>
    Public Function Adressen_laden() As List(Of clsAdresse)
        Dim lst As New List(Of clsAdresse)()
        Dim strDatei = Adressbuch_Datei()
        If File.Exists(strDatei) Then
            ' A missing file yields an empty list; FileShare.ReadWrite allows reading while
            ' another process has the file open.
            Using str As New FileStream(strDatei, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                lst = CType(xs.Deserialize(str), List(Of clsAdresse))
            End Using
        End If
        ' Sorted on every load, so the save methods write the list in display-name order.
        lst.Sort(Function(a, b) String.Compare(a.Anzeigename(), b.Anzeigename(), StringComparison.CurrentCultureIgnoreCase))
        Return lst
    End Function

    ''' <summary>Schreibt die Adressliste über eine Zwischendatei (<c>File.Replace</c>/<c>File.Move</c>).</summary>
    Private Sub Adressen_schreiben(lst As List(Of clsAdresse))
        Directory.CreateDirectory(Adressbuch_Ordner())
        Dim strDatei = Adressbuch_Datei()
        Dim strZiel = strDatei & ".neu"
        ' Writing to ".neu" first leaves the existing file intact if serialization fails; a
        ' leftover ".neu" is overwritten.
        Using str As New FileStream(strZiel, FileMode.Create, FileAccess.Write)
            xs.Serialize(str, lst)
        End Using
        If File.Exists(strDatei) Then
            ' File.Replace needs an existing target, so the first save moves the file instead.
            File.Replace(strZiel, strDatei, Nothing)
        Else
            File.Move(strZiel, strDatei)
        End If
    End Sub

    ''' <summary>Legt eine Adresse an oder ändert sie (per Id).</summary>
    Public Sub Adresse_speichern(adr As clsAdresse)
        Dim lst = Adressen_laden()
        adr.Geaendert = Date.Now
        ' Matched by Id; the whole entry is replaced and the complete file rewritten.
        Dim idx = lst.FindIndex(Function(a) a.Id = adr.Id)
        If idx >= 0 Then
            lst(idx) = adr
        Else
            lst.Add(adr)
        End If
        Adressen_schreiben(lst)
    End Sub

    ''' <summary>Löscht eine Adresse aus dem Adressbuch.</summary>
    Public Sub Adresse_loeschen(strId As String)
        Dim lst = Adressen_laden()
        ' Writes only when something was removed; an unknown Id changes nothing.
        If lst.RemoveAll(Function(a) a.Id = strId) > 0 Then Adressen_schreiben(lst)
    End Sub

    ''' <summary>Fügt importierte Adressen an.</summary>
    Public Sub Adressen_hinzufuegen(neu As IEnumerable(Of clsAdresse))
        Dim lst = Adressen_laden()
        ' No duplicate or Id check happens here.
        lst.AddRange(neu)
        Adressen_schreiben(lst)
    End Sub

    ''' <summary>
    ''' <c>True</c>, wenn die Dateigröße ein Vielfaches der Satzlänge der alten
    ''' Stammdaten ist.
    ''' </summary>
    Public Function Ist_Altdatei(strDatei As String) As Boolean
        Dim lngSize = New FileInfo(strDatei).Length()
        ' Only the size is tested; an empty file is never taken for old data.
        Return lngSize > 0 AndAlso lngSize Mod 1437 = 0
    End Function

    ' Feldpositionen in den Stammdaten der alten Software.
    Private ReadOnly ALT_FELDER() As Integer = {4, 35, 66, 117, 148, 179, 280, 381, 482, 683, 784, 935, 1186}
    ''' <summary>
    ''' Must equal the record length tested in Ist_Altdatei.
    ''' </summary>
    Private Const ALT_SATZLAENGE As Integer = 1437

    ''' <summary>
    ''' Liest ein Textfeld der alten Stammdaten: zuerst die Länge als 7-Bit-codierte
    ''' Zahl, danach der Text (UTF-8, sonst ANSI).
    ''' </summary>
    ''' <param name="b">Die gesamten Daten.</param>
    ''' <param name="intPos">Die Position, an der das zu entschlüsselnde Feld beginnt</param>
    ''' <param name="intEnde">Die Position, an der das Feld spätestens endet.</param>
    Private Function Altfeld_lesen(b() As Byte, intPos As Integer, intEnde As Integer) As String
        Dim intLaenge As Integer = 0
        Dim intShiftwert As Integer = 0
        Dim bytZeichen As Byte
        Do
            bytZeichen = b(intPos)
            intPos += 1
            ' Little-endian groups of 7 bits, at most three bytes (21 bits): 0x96 0x01 gives 22 +
            ' 1·128 = 150.
            intLaenge = intLaenge Or ((bytZeichen And &H7F) << intShiftwert)
            intShiftwert += 7
        Loop While (bytZeichen And &H80) > 0 AndAlso intShiftwert <= 14

        ' Konsistenz erzwingen — nicht kaputte Daten um jeden Preis rekonstruieren
        intLaenge = Math.Max(0, Math.Min(intLaenge, intEnde - intPos))
        ' A prefix that ran past intEnde has been clamped to 0 above, so the field reads as empty
        ' instead of spilling into the next one.
        If intLaenge = 0 Then Return ""

        Try
            ' The strict decoder throws on invalid bytes (DecoderFallbackException is an
            ' ArgumentException), which selects the code page 1252 fallback.
            Return New UTF8Encoding(False, True).GetString(b, intPos, intLaenge).Trim()
        Catch ex As ArgumentException
            ' Keine gültige UTF-8-Codierung — ANSI versuchen
            Return Encoding.GetEncoding(1252).GetString(b, intPos, intLaenge).Trim()
        End Try
    End Function

    ''' <summary>Liest einen Wert der Form „Telefon: ..." aus einem mehrzeiligen Feld.</summary>
    Private Function Blockwert(strBlock As String, strBezeichnung As String) As String
        For Each strZeile As String In strBlock.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            ' The label match ignores case and the first matching line wins; a missing label gives
            ' "".
            If strZeile.StartsWith(strBezeichnung & ":", StringComparison.OrdinalIgnoreCase) Then
                Return strZeile.Substring(strBezeichnung.Length + 1).Trim()
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Liest Adressen aus einer Stammdatei der alten Software. Dabei:
    '''   — werden die Felder jedes Satzes decodiert (UTF-8 bzw. ANSI)
    '''   — werden Kommunikations- und Bankangaben aufgeteilt
    '''   — werden PLZ und Ort getrennt sowie Anrede und Briefanrede bestimmt
    ''' </summary>
    ''' <param name="strDatei">Pfad zur Stammdatendatei</param>
    ''' <returns>Adressliste</returns>
    Public Function Altdaten_lesen(strDatei As String) As List(Of clsAdresse)
        Dim lst As New List(Of clsAdresse)()
        Dim bytDaten() As Byte
        ' Gesamte Datei lesen
        Using str As New FileStream(strDatei, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ReDim bytDaten(CInt(str.Length) - 1)
            str.Read(bytDaten, 0, bytDaten.Length)
        End Using

        ' Integer division, so a trailing partial record is ignored.
        Dim intSaetze = bytDaten.Length \ ALT_SATZLAENGE
        For intSatz As Integer = 0 To intSaetze - 1
            Dim intStart = intSatz * ALT_SATZLAENGE
            Dim strFelder(ALT_FELDER.Length - 1) As String
            For intFeld As Integer = 0 To ALT_FELDER.Length - 1
                ' A field ends where the next one starts; the last one ends at the record end.
                Dim intEnde = intStart + (If(intFeld < ALT_FELDER.Length - 1,
                                ALT_FELDER(intFeld + 1),
                                ALT_SATZLAENGE))
                strFelder(intFeld) = Altfeld_lesen(bytDaten, intStart + ALT_FELDER(intFeld), intEnde)
            Next

            ' Records with neither name nor first name are skipped.
            If strFelder(AltFeld.Name) <> "" OrElse
                strFelder(AltFeld.Vorname) <> "" Then
                Dim adr As New clsAdresse With {
                        .Rolle = strFelder(AltFeld.Rolle),
                        .Titel = strFelder(AltFeld.Titel),
                        .Vorname = strFelder(AltFeld.Vorname),
                        .Name = strFelder(AltFeld.Name),
                        .Strasse = strFelder(AltFeld.Strasse),
                        .EMail = strFelder(AltFeld.EMail),
                        .Internet = strFelder(AltFeld.Internet),
                        .Notiz = strFelder(AltFeld.Notiz),
                        .Telefon = Blockwert(strFelder(AltFeld.Telefon), "Telefon"),
                        .Fax = Blockwert(strFelder(AltFeld.Telefon), "Fax"),
                        .Mobil = Blockwert(strFelder(AltFeld.Telefon), "Handy"),
                        .Bank = Blockwert(strFelder(AltFeld.Bank), "Bank"),
                        .IBAN = Blockwert(strFelder(AltFeld.Bank), "Konto")
                    }
                ' Bankleitzahl einer Bank zuordnen — oder fehlende BIC übernehmen
                Dim strBLZ = Blockwert(strFelder(AltFeld.Bank), "BLZ")
                ' Digits only, spaces ignored, counts as a bank code and is appended to the bank
                ' name with its original spacing; any other non-empty value becomes the BIC.
                If Regex.IsMatch(strBLZ.Replace(" ", ""), "^\d+$") Then
                    adr.Bank = clsAdresse.Verbinden(adr.Bank, "(BLZ " & strBLZ & ")")
                ElseIf strBLZ <> "" Then
                    adr.BIC = strBLZ
                End If

                ' PLZ Ort
                Dim strPlzOrt = strFelder(AltFeld.PLZOrt)
                ' Die PLZ kann verschiedene Laenderkennzeichen haben:
                '  1234 Stadt, CH-4123 Zug, GB-TR15 7DE
                ' mit Pattern "^((?:[A-Z]{1,2}-)?\d{4,5})\s+(.*)$" vorne abschneiden, wenn Match
                Dim m As Match = Regex.Match(strPlzOrt, "^((?:[A-Z]{1,2}-)?\d{4,5})\s+(.*)$")
                If m.Success Then
                    adr.PLZ = m.Groups(1).Value
                    adr.Ort = m.Groups(2).Value
                Else
                    adr.Ort = strPlzOrt
                End If

                ' Menschen erkennen
                Dim strAnrede = strFelder(AltFeld.Briefanrede)
                ' An explicit Anrede field wins; "Herrn" as used in address lines maps to "Herr".
                Select Case strFelder(AltFeld.Anrede).ToLowerInvariant()
                    Case "herr", "herrn"
                        adr.Anrede = "Herr"
                    Case "frau"
                        adr.Anrede = "Frau"
                    Case Else
                        ' "Damen und Herren" must be tested before "Herr", which it contains;
                        ' "Frau" is tested before "Herr" as well.
                        If strAnrede.IndexOf("Damen und Herren", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            adr.Anrede = "Firma"
                        ElseIf strAnrede.IndexOf("Frau", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            adr.Anrede = "Frau"
                        ElseIf strAnrede.IndexOf("Herr", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            adr.Anrede = "Herr"
                        Else
                            ' With no hint in either field, an entry without first name is taken
                            ' for a company.
                            adr.Anrede = If(adr.Vorname = "", "Firma", "Herr")
                        End If
                End Select

                ' Briefanrede prüfen und ggf. anpassen
                If strAnrede <> "" Then
                    Dim stdAnrede = clsAdresse.Standard_Briefanrede(adr.Anrede, adr.Titel, adr.Name)
                    ' Only a salutation that differs from the standard one, trailing commas
                    ' ignored, is stored, so standard ones keep following later name changes.
                    If strAnrede.TrimEnd(","c) <> stdAnrede.TrimEnd(","c) Then
                        adr.Briefanrede = If(strAnrede.EndsWith(","), strAnrede, strAnrede & ",")
                        adr.BriefanredeAngepasst = True
                    End If
                End If

                lst.Add(adr)
            End If
        Next
        Return lst
    End Function

    ''' <summary>Abgleich eines zu importierenden Kontakts mit vorhandenen Adressen (Name, Vorname, PLZ, Straße).</summary>
    Public Function Ist_doppelt(adr As clsAdresse, lst As IEnumerable(Of clsAdresse)) As Boolean
        For Each a As clsAdresse In lst
            ' The four fields are compared trimmed and case-insensitively; Ort and Zusatz are not
            ' compared, and entries with all four empty match each other.
            If String.Equals(a.Name.Trim(), adr.Name.Trim(), StringComparison.CurrentCultureIgnoreCase) AndAlso
                    String.Equals(a.Vorname.Trim(), adr.Vorname.Trim(), StringComparison.CurrentCultureIgnoreCase) AndAlso
                    String.Equals(a.PLZ.Trim(), adr.PLZ.Trim(), StringComparison.CurrentCultureIgnoreCase) AndAlso
                    String.Equals(a.Strasse.Trim(), adr.Strasse.Trim(), StringComparison.CurrentCultureIgnoreCase) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>Einfache Suche: Treffer, wenn alle Suchwörter (Leerzeichen-getrennt) in den durchsuchten Feldern vorkommen.</summary>
    Public Function Passt_zur_Suche(adr As clsAdresse, strSuche As String) As Boolean
        Dim strText = String.Join(" ", adr.Name, adr.Vorname, adr.Titel, adr.Zusatz, adr.Strasse, adr.PLZ, adr.Ort, adr.Rolle)
        ' Every word must occur as a substring somewhere in the joined fields; an empty search
        ' matches every address. Phone, e-mail and notes are not searched.
        For Each strWort In strSuche.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            If strText.IndexOf(strWort, StringComparison.CurrentCultureIgnoreCase) < 0 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Values index ALT_FELDER and the decoded field array, so their order must match the offsets.
    ''' </summary>
    Private Enum AltFeld
        Rolle = 0
        Anrede = 1
        Briefanrede = 2
        Titel = 3
        Vorname = 4
        Name = 5
        Strasse = 6
        PLZOrt = 7
        Telefon = 8
        EMail = 9
        Internet = 10
        Bank = 11
        Notiz = 12
    End Enum

End Module
