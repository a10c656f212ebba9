' Ersatz für Microsoft Word und LibreOffice Writer, gemeinsamer Teil: kein Textprogramm, sondern ein
' schlichtes Textdokument aus Fließtext (Absätze enden mit vbCr), Textmarken, Tabellen und
' Kontrollkästchen. Es liest die Textmarken einer .dotx/.docx oder .ott/.odt (System.IO.Compression
' und die XML-Teile), nimmt den Text einer RTF-Datei auf (RichTextBox) und gibt den Text als PDF aus
' (PDFsharp). Formatierungen nimmt es an, stellt sie aber nicht dar.
Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

''' <summary>Eine Stelle im Fließtext, die Änderungen davor folgt</summary>
Public Class clsStelle
    Public Pos As Integer
    ''' <summary>Endstellen wachsen mit Text, der genau an ihnen eingefügt wird; Anfangsstellen bleiben davor</summary>
    Public ReadOnly bolEnde As Boolean
    Friend Sub New(intPos As Integer, bolEnde As Boolean)
        Pos = intPos
        Me.bolEnde = bolEnde
    End Sub
End Class

''' <summary>Ein Bereich im Fließtext oder eine Tabellenzelle</summary>
Public Class clsBereich
    Public A, B As clsStelle
    Public Tabelle As clsTabelle
    Public Zeile, Spalte As Integer ' 1-basiert
End Class

Public Class clsTextmarke
    Public Name As String
    Public Bereich As clsBereich
End Class

Public Class clsTabelle
    Public Name As String
    ''' <summary>Die Tabelle steht vor dem Zeichen an dieser Stelle</summary>
    Public Stelle As clsStelle
    Public ReadOnly Zeilen As New List(Of List(Of String))

    ''' <summary>intAnzahl leere Zeilen mit den Zellen der Zeile intMuster an der Stelle intIndex einfügen (beide 0-basiert)</summary>
    Public Sub Zeilen_einfuegen(intIndex As Integer, intAnzahl As Integer, intMuster As Integer)
        Dim intZellen = Zeilen(intMuster).Count
        For i = 1 To intAnzahl
            Zeilen.Insert(intIndex, Enumerable.Repeat("", intZellen).ToList)
        Next
    End Sub
End Class

Public Class clsKaestchen
    Public Tag As String
    Public Checked As Boolean
    Public CheckedState As String = ChrW(&H2612)
    Public UncheckedState As String = ChrW(&H2610)
    Public Bereich As clsBereich
End Class

Public Class clsDokument
    Public Text As String = ""
    Public Name As String = ""
    Public ReadOnly Textmarken As New List(Of clsTextmarke)
    Public ReadOnly Tabellen As New List(Of clsTabelle)
    Public ReadOnly Kaestchen As New List(Of clsKaestchen)
    Private ReadOnly lstStellen As New List(Of WeakReference)

    Private Function Stelle(intPos As Integer, bolEnde As Boolean) As clsStelle
        Dim s As New clsStelle(Math.Max(0, Math.Min(intPos, Text.Length)), bolEnde)
        lstStellen.Add(New WeakReference(s))
        Return s
    End Function

    Public Function Bereich(intA As Integer, intB As Integer) As clsBereich
        Return New clsBereich With {.A = Stelle(intA, False), .B = Stelle(intB, True)}
    End Function

    ''' <summary>Derselbe Bereich mit eigenen Stellen, damit Ändern des einen den anderen nicht verschiebt</summary>
    Public Function Kopie(b As clsBereich) As clsBereich
        If b.Tabelle IsNot Nothing Then Return New clsBereich With {.Tabelle = b.Tabelle, .Zeile = b.Zeile, .Spalte = b.Spalte}
        Return Bereich(b.A.Pos, b.B.Pos)
    End Function

    ''' <summary>Den Text von intA bis intB durch strNeu ersetzen; alle Stellen rücken mit</summary>
    Public Sub Ersetzen(intA As Integer, intB As Integer, strNeu As String)
        strNeu = If(strNeu, "")
        Text = Text.Substring(0, intA) & strNeu & Text.Substring(intB)
        Dim intDelta = strNeu.Length - (intB - intA)
        lstStellen.RemoveAll(Function(r) Not r.IsAlive)
        For Each wr In lstStellen
            Dim s = DirectCast(wr.Target, clsStelle)
            If s Is Nothing Then Continue For
            If s.Pos > intB OrElse (s.Pos = intB AndAlso intB > intA) Then
                s.Pos += intDelta
            ElseIf s.Pos > intA AndAlso s.Pos < intB Then
                s.Pos = If(s.bolEnde, intA + strNeu.Length, intA)
            ElseIf s.Pos = intA AndAlso intA = intB AndAlso s.bolEnde Then
                ' Einfügen genau an einer Endstelle: der Text gehört zum Bereich davor
                s.Pos += strNeu.Length
            End If
        Next
    End Sub

    Public Function Textmarke(strName As String) As clsTextmarke
        Return Textmarken.FirstOrDefault(Function(t) String.Equals(t.Name, strName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Text eines Bereichs, ob im Fließtext oder in einer Zelle</summary>
    Public Function Bereichstext(b As clsBereich) As String
        If b.Tabelle IsNot Nothing Then Return Zelle(b.Tabelle, b.Zeile, b.Spalte)
        Return Text.Substring(b.A.Pos, Math.Max(0, b.B.Pos - b.A.Pos))
    End Function

    Public Sub Bereich_setzen(b As clsBereich, strNeu As String)
        If b.Tabelle IsNot Nothing Then
            Dim z = b.Tabelle.Zeilen(b.Zeile - 1)
            While z.Count < b.Spalte
                z.Add("")
            End While
            z(b.Spalte - 1) = strNeu
        Else
            Ersetzen(b.A.Pos, b.B.Pos, strNeu)
        End If
    End Sub

    Public Shared Function Zelle(t As clsTabelle, intZeile As Integer, intSpalte As Integer) As String
        Dim z = t.Zeilen(intZeile - 1)
        Return If(intSpalte <= z.Count, z(intSpalte - 1), "")
    End Function

    ''' <summary>Kontrollkästchen setzen und das angezeigte Zeichen in den Text schreiben</summary>
    Public Sub Ankreuzen(k As clsKaestchen, bolWert As Boolean)
        k.Checked = bolWert
        Bereich_setzen(k.Bereich, If(bolWert, k.CheckedState, k.UncheckedState))
    End Sub

    ''' <summary>Der Text mit den Tabellen an ihrer Stelle, Zellen durch " | " getrennt</summary>
    Public Function Anzeigetext() As String
        Dim sb As New System.Text.StringBuilder
        Dim intVon = 0
        For Each t In Tabellen.OrderBy(Function(x) x.Stelle.Pos)
            sb.Append(Text, intVon, t.Stelle.Pos - intVon)
            For Each z In t.Zeilen
                sb.Append(String.Join(" | ", z).Replace(vbCr, " ")).Append(vbCr)
            Next
            intVon = t.Stelle.Pos
        Next
        sb.Append(Text.Substring(intVon))
        Return sb.ToString
    End Function

#Region "Vorlage lesen"
    Private Shared ReadOnly W As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"
    Private Shared ReadOnly W14 As XNamespace = "http://schemas.microsoft.com/office/word/2010/wordml"
    Private Shared ReadOnly TXT As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:text:1.0"
    Private Shared ReadOnly TBL As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0"
    Private Shared ReadOnly LOEXT As XNamespace = "urn:org:documentfoundation:names:experimental:office:xmlns:loext:1.0"

    ''' <summary>Eine .dotx/.docx oder .ott/.odt lesen: Text, Textmarken, Tabellen, Kontrollkästchen</summary>
    Public Shared Function Laden(strPfad As String) As clsDokument
        Dim d As New clsDokument With {.Name = Path.GetFileNameWithoutExtension(strPfad)}
        Using z = ZipFile.OpenRead(strPfad)
            Dim e = If(z.GetEntry("word/document.xml"), z.GetEntry("content.xml"))
            If e Is Nothing Then Throw New IOException("Kein Textdokument: " & strPfad)
            Using s = e.Open
                ' Leerzeichen zwischen zwei Textmarken eines Absatzes sind Text
                Dim x = XDocument.Load(s, LoadOptions.PreserveWhitespace)
                Dim l As New clsLeser With {.Dok = d}
                l.Lesen(x.Root)
                d.Text = l.sb.ToString
            End Using
        End Using
        d.Stellen_anmelden()
        Return d
    End Function

    ''' <summary>Liest die XML-Teile der Reihe nach; Word und LibreOffice unterscheiden sich nur in den Namen</summary>
    Private Class clsLeser
        Public Dok As clsDokument
        Public ReadOnly sb As New System.Text.StringBuilder
        Private tab As clsTabelle, intZeile, intSpalte As Integer
        Private ReadOnly dicOffen As New Dictionary(Of String, Object)

        Private Function Pos() As Integer
            Return sb.Length
        End Function

        Public Sub Lesen(x As XElement)
            For Each n In x.Nodes
                If TypeOf n Is XText AndAlso (x.Name.Namespace = TXT OrElse x.Name.Namespace = LOEXT) Then
                    sb.Append(DirectCast(n, XText).Value)
                ElseIf TypeOf n Is XElement Then
                    Element(DirectCast(n, XElement))
                End If
            Next
        End Sub

        Private Sub Element(e As XElement)
            Select Case e.Name
                Case W + "t"
                    sb.Append(e.Value)
                Case W + "tab", TXT + "tab"
                    sb.Append(vbTab)
                Case W + "br", TXT + "line-break"
                    sb.Append(vbLf)
                Case TXT + "s"
                    sb.Append(" "c, CInt(If(CStr(e.Attribute(TXT + "c")), "1")))
                Case W + "p", TXT + "p", TXT + "h"
                    Lesen(e)
                    sb.Append(vbCr)
                Case W + "bookmarkStart"
                    Anfang(CStr(e.Attribute(W + "id")), CStr(e.Attribute(W + "name")))
                Case W + "bookmarkEnd"
                    Ende(CStr(e.Attribute(W + "id")))
                Case TXT + "bookmark"
                    Anfang(CStr(e.Attribute(TXT + "name")), CStr(e.Attribute(TXT + "name")))
                    Ende(CStr(e.Attribute(TXT + "name")))
                Case TXT + "bookmark-start"
                    Anfang(CStr(e.Attribute(TXT + "name")), CStr(e.Attribute(TXT + "name")))
                Case TXT + "bookmark-end"
                    Ende(CStr(e.Attribute(TXT + "name")))
                Case W + "sdt"
                    Dim pr = e.Element(W + "sdtPr"), cb = pr?.Element(W14 + "checkbox")
                    If cb Is Nothing Then
                        Lesen(If(e.Element(W + "sdtContent"), e))
                    Else
                        Dim k As New clsKaestchen With {.Tag = CStr(pr.Element(W + "tag")?.Attribute(W + "val")),
                            .Checked = CStr(cb.Element(W14 + "checked")?.Attribute(W14 + "val")) = "1"}
                        Kaestchen(k, e.Element(W + "sdtContent"))
                    End If
                Case LOEXT + "content-control"
                    If CStr(e.Attribute(LOEXT + "checkbox")) = "true" Then
                        Dim k As New clsKaestchen With {.Tag = CStr(e.Attribute(LOEXT + "tag")), .Checked = CStr(e.Attribute(LOEXT + "checked")) = "true",
                            .CheckedState = If(CStr(e.Attribute(LOEXT + "checked-state")), ChrW(&H2612)), .UncheckedState = If(CStr(e.Attribute(LOEXT + "unchecked-state")), ChrW(&H2610))}
                        Kaestchen(k, e)
                    Else
                        Lesen(e)
                    End If
                Case W + "tbl", TBL + "table"
                    Dim intVor = Pos()
                    tab = New clsTabelle With {.Name = If(CStr(e.Attribute(TBL + "name")), "Tabelle" & (Dok.Tabellen.Count + 1))}
                    Dok.Tabellen.Add(tab)
                    intZeile = 0
                    Lesen(e)
                    tab.Stelle = New clsStelle(intVor, False)
                    tab = Nothing
                Case W + "tr", TBL + "table-row"
                    tab.Zeilen.Add(New List(Of String))
                    intZeile = tab.Zeilen.Count
                    intSpalte = 0
                    Lesen(e)
                Case W + "tc", TBL + "table-cell"
                    intSpalte += 1
                    Dim intVor = Pos()
                    Lesen(e)
                    tab.Zeilen(intZeile - 1).Add(sb.ToString(intVor, Pos() - intVor).TrimEnd(ChrW(13)))
                    sb.Length = intVor
                Case Else
                    Lesen(e)
            End Select
        End Sub

        Private Sub Kaestchen(k As clsKaestchen, inhalt As XElement)
            Dim intVor = Pos()
            If inhalt IsNot Nothing Then Lesen(inhalt)
            k.Bereich = New clsBereich With {.A = New clsStelle(intVor, False), .B = New clsStelle(Pos(), True)}
            Dok.Kaestchen.Add(k)
        End Sub

        Private Sub Anfang(strId As String, strName As String)
            If strName Is Nothing OrElse strName.StartsWith("_") Then Exit Sub
            Dim t As New clsTextmarke With {.Name = strName, .Bereich = New clsBereich}
            If tab IsNot Nothing Then
                t.Bereich.Tabelle = tab : t.Bereich.Zeile = intZeile : t.Bereich.Spalte = intSpalte
            Else
                t.Bereich.A = New clsStelle(Pos(), False)
            End If
            Dok.Textmarken.Add(t)
            dicOffen(strId) = t
        End Sub

        Private Sub Ende(strId As String)
            If Not dicOffen.ContainsKey(strId) Then Exit Sub
            Dim t = DirectCast(dicOffen(strId), clsTextmarke)
            If t.Bereich.Tabelle Is Nothing Then t.Bereich.B = New clsStelle(Pos(), True)
            dicOffen.Remove(strId)
        End Sub
    End Class

    ''' <summary>Nach dem Lesen: Text übernehmen und die Stellen anmelden</summary>
    Private Sub Stellen_anmelden()
        For Each t In Textmarken.Where(Function(x) x.Bereich.Tabelle Is Nothing)
            lstStellen.Add(New WeakReference(t.Bereich.A)) : lstStellen.Add(New WeakReference(t.Bereich.B))
        Next
        For Each t In Tabellen
            lstStellen.Add(New WeakReference(t.Stelle))
        Next
        For Each k In Kaestchen
            lstStellen.Add(New WeakReference(k.Bereich.A)) : lstStellen.Add(New WeakReference(k.Bereich.B))
        Next
    End Sub
#End Region

#Region "RTF, URL und PDF"
    ''' <summary>Der Text einer RTF-Datei, Absätze mit vbCr</summary>
    Public Shared Function Rtf_Text(strPfad As String) As String
        ' Monos RichTextBox schreibt Zeichen über 255 als \'XXXX (z. B. \'20AC für €), was RTF als \'20
        ' und Text liest; ein \' mit ASCII-Wert wird sonst nie geschrieben, daher als \uN lesen
        Dim strRtf = Regex.Replace(File.ReadAllText(strPfad, System.Text.Encoding.GetEncoding(1252)), "\\'([0-7][0-9a-fA-F]{3})",
                                   Function(mt) "\u" & Convert.ToInt32(mt.Groups(1).Value, 16) & "?")
        Using rtb As New System.Windows.Forms.RichTextBox
            rtb.Rtf = strRtf
            Return rtb.Text.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
        End Using
    End Function

    ''' <summary>file:///… in einen Dateipfad wandeln</summary>
    Public Shared Function Pfad_aus_Url(strUrl As String) As String
        Dim s = Regex.Replace(strUrl, "^file:/*", "", RegexOptions.IgnoreCase)
        Return If(Regex.IsMatch(s, "^[A-Za-z]:"), s, "/" & s)
    End Function

    ''' <summary>Den Text als PDF (A4, eine Schrift) schreiben</summary>
    Public Sub Als_Pdf_speichern(strPfad As String)
        Const RAND As Double = 56.7, ZEILE As Double = 13
        If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New clsSchriftquelle
        Using pdf As New PdfDocument
            pdf.Info.Title = Name
            Dim fnt As New XFont(clsSchriftquelle.FAMILIE, 10)
            Dim seite As PdfPage = Nothing, gfx As XGraphics = Nothing, y As Double = 0
            For Each strAbsatz In Anzeigetext().Replace(vbLf, vbCr).Replace(vbTab, "    ").TrimEnd(ChrW(13)).Split(ChrW(13))
                Dim strZeile = ""
                For Each strWort In (strAbsatz & " ").Split(" "c)
                    If seite Is Nothing OrElse y > seite.Height.Point - RAND Then
                        gfx?.Dispose()
                        seite = pdf.AddPage()
                        seite.Size = PdfSharp.PageSize.A4
                        gfx = XGraphics.FromPdfPage(seite)
                        y = RAND
                    End If
                    Dim strNeu = If(strZeile = "", strWort, strZeile & " " & strWort)
                    If strZeile <> "" AndAlso gfx.MeasureString(strNeu, fnt).Width > seite.Width.Point - 2 * RAND Then
                        gfx.DrawString(strZeile, fnt, XBrushes.Black, RAND, y, XStringFormats.TopLeft)
                        y += ZEILE
                        strNeu = strWort
                    End If
                    strZeile = strNeu
                Next
                gfx.DrawString(strZeile.TrimEnd, fnt, XBrushes.Black, RAND, y, XStringFormats.TopLeft)
                y += ZEILE
            Next
            gfx.Dispose()
            pdf.Save(strPfad)
        End Using
    End Sub
#End Region
End Class

''' <summary>Schriften für PDFsharp: DejaVu Sans aus /usr/share/fonts</summary>
Public Class clsSchriftquelle
    Implements IFontResolver
    Public Const FAMILIE As String = "DejaVu Sans"

    Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Return New FontResolverInfo("DejaVuSans")
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        Dim strDatei = Directory.EnumerateFiles("/usr/share/fonts", faceName & ".ttf", SearchOption.AllDirectories).FirstOrDefault
        Return If(strDatei Is Nothing, Nothing, File.ReadAllBytes(strDatei))
    End Function
End Class
