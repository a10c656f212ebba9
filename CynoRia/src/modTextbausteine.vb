' Manages the invoice text blocks keyed by the constants in Kennungen. Textbausteine_lesen fills a
' module-wide dictionary from a Windows-1252 file, Baustein_setzen overrides single entries, and
' Baustein returns a stored text or falls back to Standardtext. Textbausteine_speichern writes
' every key back in the same "$key$" format, so a saved file reads back to the same texts. Both
' file routines take their path from Datei.
Imports System.Text
Imports System.Text.RegularExpressions

Public Module modTextbausteine
    Public Const RECHNUNG = "Rechnung"
    Public Const VORSCHUSS = "Vorschussrechnung"
    Public Const P11RVG = "11RVG"
    Public Const P104ZPO = "104ZPO"
    Public Const P106ZPO = "106ZPO"
    Public Const P126ZPO = "126ZPO"
    Public Const P464BSTPO = "464bStPOBaustein"
    Public Const FAELLIGKEIT = "Faelligkeitsformulierung"
    Public Const GRUSS = "Grussformel"

    ''' <summary>
    ''' This order is the order in which blocks are written to the file.
    ''' </summary>
    Public ReadOnly Kennungen As String() = {RECHNUNG, VORSCHUSS, P11RVG, P104ZPO, P106ZPO, P126ZPO, P464BSTPO, FAELLIGKEIT, GRUSS}
    ''' <summary>
    ''' Module-wide state holding only texts read from file or set, never the defaults.
    ''' </summary>
    Private ReadOnly dicTexte As Dictionary(Of String, String) = New Dictionary(Of String, String)

    ''' <summary>
    ''' Interest clause spliced into the five application texts.
    ''' </summary>
    Private Const ZINS = "mit fünf Prozentpunkten über dem Basiszinssatz nach § 247 BGB seit Eingang des Antrags zu verzinsen"

    ''' <summary>
    ''' The seven openers end with two line breaks; FAELLIGKEIT and GRUSS have none, and unknown
    ''' keys yield "".
    ''' </summary>
    Public Function Standardtext(strKennung As String) As String
        Select Case strKennung
            Case RECHNUNG
                Return "Sie erhalten nachfolgende Kostennote mit der Bitte um Begleichung." & vbCrLf & "Rechtsanwaltsvergütung - berechnet nach dem Rechtsanwaltsvergütungsgesetz:" & vbCrLf & vbCrLf
            Case VORSCHUSS
                Return "Für meine Tätigkeiten erlaube ich mir den folgenden Vorschuss auf meine Rechtsanwaltsvergütung zu erheben (§ 9 RVG):" & vbCrLf & vbCrLf
            Case P11RVG
                Return "Es wird beantragt, nachstehende Gebühren und Auslagen gemäß § 11 RVG gegen den Auftraggeber festzusetzen, die gezahlten Auslagen für die Zustellung des Beschlusses aufzunehmen und den festgesetzten Betrag " & ZINS & "." & vbCrLf & "Soweit Rahmengebühren geltend gemacht werden, liegt die Zustimmungserklärung des Auftraggebers nach § 11 Abs. 8 RVG bei." & vbCrLf & vbCrLf
            Case P104ZPO
                Return "Es wird beantragt, nachstehende Gebühren und Auslagen gemäß § 104 ZPO festzusetzen und " & ZINS & ". Es wird gebeten, verauslagte Gerichtskosten hinzuzusetzen." & vbCrLf & vbCrLf
            Case P106ZPO
                Return "Es wird beantragt, nachstehende Gebühren und Auslagen gemäß § 106 ZPO auszugleichen und den eventuellen Erstattungsanspruch " & ZINS & ". Es wird gebeten, verauslagte Gerichtskosten hinzuzusetzen." & vbCrLf & vbCrLf
            Case P126ZPO
                Return "Es wird beantragt, nachstehende Gebühren und Auslagen gemäß § 126 ZPO festzusetzen und " & ZINS & "." & vbCrLf & vbCrLf
            Case P464BSTPO
                Return "Es wird beantragt, nachstehende Gebühren und Auslagen gemäß § 464b Satz 3 StPO i. V. m. § 104 ZPO festzusetzen, " & ZINS & " und etwaige weitere Gerichtskosten und Auslagenvorschüsse mit festzusetzen." & vbCrLf & vbCrLf
            Case FAELLIGKEIT
                Return "Vielen Dank für Ihren Auftrag. Bitte überweisen Sie den Rechnungsbetrag bis zum"
            Case GRUSS
                Return "Mit freundlichen Grüßen"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Unknown keys are shown as the key itself.
    ''' </summary>
    Public Function Bezeichnung(strKennung As String) As String
        Select Case strKennung
            Case RECHNUNG
                Return "Rechnung an Mandanten"
            Case VORSCHUSS
                Return "Vorschuss an Mandanten (§ 9 RVG)"
            Case P11RVG
                Return "§ 11 RVG Festsetzung gegen den Mandanten"
            Case P104ZPO
                Return "§ 104 ZPO Kostenfestsetzung"
            Case P106ZPO
                Return "§ 106 ZPO Kostenausgleichung"
            Case P126ZPO
                Return "§ 126 ZPO Festsetzung (beigeordneter Anwalt)"
            Case P464BSTPO
                Return "§ 464b StPO Festsetzung bei Freispruch"
            Case FAELLIGKEIT
                Return "Schlusssatz der Rechnung"
            Case GRUSS
                Return "Grußformel für Mandantenschreiben"
            Case Else
                Return strKennung
        End Select
    End Function
    ''' <summary>
    ''' A stored text wins only if it has non-blank content, otherwise the default applies, except
    ''' for GRUSS, where any stored entry means no greeting: dicTexte(GRUSS) = "" returns "", while
    ''' dicTexte(RECHNUNG) = " " returns Standardtext(RECHNUNG).
    ''' </summary>
    Public Function Baustein(strKennung As String) As String
        Dim strText As String = Nothing
        If dicTexte.TryGetValue(strKennung, strText) AndAlso strText.Trim() <> "" Then
            Return strText
        ElseIf strKennung = GRUSS AndAlso Not strText Is Nothing Then
            'Grußformel ohne Text
            Return ""
        Else
            Return Standardtext(strKennung)
        End If
    End Function
    ''' <summary>
    ''' Changes memory only; nothing reaches disk until Textbausteine_speichern.
    ''' </summary>
    Public Sub Baustein_setzen(strKennung As String, strText As String)
        dicTexte(strKennung) = strText
    End Sub
    ''' <summary>
    ''' Uses the settings path when non-empty, else the fixed relative path under
    ''' strStrafkostenSystem.
    ''' </summary>
    Private Function Datei() As String
        Dim strDatei As String
        strDatei = (New clsGrundeinstellungen())("Textbausteine\Textbausteine_Rechnung.txt")
        If strDatei <> "" Then Return strDatei
        Return strStrafkostenSystem & "Textbausteine\Textbausteine_Rechnung.txt"
    End Function
    Public Sub Textbausteine_lesen()
        ' Cleared first, so with a missing file every key falls back to its default.
        dicTexte.Clear()
        Dim strDatei As String = Datei()
        If Not IO.File.Exists(strDatei) Then Exit Sub
        Dim strSchluessel = ""
        Dim sb As StringBuilder = Nothing
        Dim bolErste As Boolean = False
        ' A line "$key$" starts a block; following lines up to the next control line form its
        ' text; lines before the first key are ignored.
        For Each strZeile As String In IO.File.ReadAllLines(strDatei, Encoding.GetEncoding(1252))
            Dim m As Match = Regex.Match(strZeile.Trim(), "^\$([^$]+)\$$")
            If m.Success Then 'Steuerzeile
                ' Stores the previous block before switching; a repeated key keeps its last block.
                If strSchluessel <> "" Then dicTexte(strSchluessel) = sb.ToString()
                strSchluessel = m.Groups(1).Value
                If strSchluessel = "Fälligkeitsformulierung" Then strSchluessel = FAELLIGKEIT
                'bei ENDE abbrechen
                If strSchluessel = "ENDE" Then
                    strSchluessel = ""
                    Exit For
                End If
                sb = New StringBuilder
                bolErste = True
            Else
                If strSchluessel <> "" Then
                    ' The first line gets no leading break: "$Grussformel$", "Hallo", "Welt" gives
                    ' "Hallo" & vbCrLf & "Welt"; a key with no lines after it stores "".
                    If bolErste Then
                        bolErste = False
                        sb.Append(strZeile)
                    Else
                        sb.Append(vbCrLf).Append(strZeile)
                    End If
                End If
            End If
        Next
        ' Saves the last block when the file has no "$ENDE$" line.
        If strSchluessel <> "" Then dicTexte(strSchluessel) = sb.ToString()
    End Sub
    Public Sub Textbausteine_speichern()
        Dim strDatei As String = Datei()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strDatei))
        Dim liste = New List(Of String)
        For Each strKennung As String In Kennungen
            liste.Add("$" & strKennung & "$")
            ' Writes the effective text, so defaults land in the file too.
            liste.Add(Baustein(strKennung))
        Next
        liste.Add("$ENDE$")
        IO.File.WriteAllLines(strDatei, liste, Encoding.GetEncoding(1252))
    End Sub


End Module
