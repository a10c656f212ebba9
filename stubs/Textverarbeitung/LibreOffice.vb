' Ersatz für LibreOffice (ProgId "com.sun.star.ServiceManager", die UNO-Brücke über COM): kein
' Textprogramm, sondern ein schlichtes Objektmodell mit den Mitgliedern, die das Programm spät
' gebunden aufruft (modWordstarten, modPKHAntrag, frmStrafkosten.Menue). Die Dokumente sind
' clsDokument; ein früher im selben Lauf geladenes Dokument ist die aktuelle Komponente.
' Formatierungen werden angenommen und nicht dargestellt.
Imports System.IO
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("com.sun.star.ServiceManager")>
Public Class LOServiceManager
    Public Function createInstance(ServiceSpecifier As String) As Object
        Select Case ServiceSpecifier
            Case "com.sun.star.frame.Desktop"
                Return LODesktop.Desktop
            Case "com.sun.star.util.PathSettings"
                Return LODesktop.Pfade
        End Select
        Throw New COMException("Unbekannter Dienst: " & ServiceSpecifier)
    End Function
    Public Function Bridge_GetStruct(strTyp As String) As LOStruktur
        Return New LOStruktur
    End Function
End Class

''' <summary>PropertyValue und TabStop</summary>
Public Class LOStruktur
    Public Property Name As String
    Public Property Value As Object
    Public Property Position As Integer
    Public Property Alignment As Integer
End Class

Public Class LOPfade
    Public Property Work As String = ""
End Class

Public Class LODesktop
    Public Shared ReadOnly Property Desktop As New LODesktop
    Public Shared ReadOnly Property Pfade As New LOPfade
    ''' <summary>Alle geladenen Dokumente; das letzte ist die aktuelle Komponente</summary>
    Public ReadOnly Property Dokumente As New List(Of LODokument)
    Private frm As frmAnzeige

    ''' <summary>Eine Vorlage (.ott) ergibt ein neues, unbenanntes Dokument, außer mit AsTemplate = False</summary>
    Public Function loadComponentFromURL(URL As String, TargetFrameName As String, SearchFlags As Integer, Arguments As Object) As LODokument
        Dim strPfad = clsDokument.Pfad_aus_Url(URL)
        Dim bolVorlage = strPfad.EndsWith(".ott", StringComparison.OrdinalIgnoreCase)
        For Each p In If(TryCast(Arguments, Object()), {})
            If p IsNot Nothing AndAlso p.Name = "AsTemplate" Then bolVorlage = CBool(p.Value)
        Next
        Dim d As New LODokument(Me, clsDokument.Laden(strPfad))
        d.Modell.Name = If(bolVorlage, "Unbenannt " & (Dokumente.Count + 1), Path.GetFileName(strPfad))
        Dokumente.Add(d)
        Return d
    End Function
    Public Function getComponents() As LOAufzaehlung
        Return New LOAufzaehlung(Dokumente.Cast(Of Object))
    End Function
    Public Function getCurrentComponent() As LODokument
        Return Dokumente.LastOrDefault
    End Function
    Friend Sub Zeigen()
        If frm Is Nothing OrElse frm.IsDisposed Then frm = New frmAnzeige("LibreOffice Writer (Ersatz)")
        frm.Zeigen(Dokumente.Select(Function(d) d.Modell))
    End Sub
End Class

''' <summary>Aufzählung und ihre Quelle in einem (createEnumeration, hasMoreElements, nextElement)</summary>
Public Class LOAufzaehlung
    Private ReadOnly lst As List(Of Object)
    Private intNr As Integer
    Friend Sub New(e As IEnumerable(Of Object))
        lst = e.ToList
    End Sub
    Public Function createEnumeration() As LOAufzaehlung
        Return New LOAufzaehlung(lst)
    End Function
    Public Function hasMoreElements() As Boolean
        Return intNr < lst.Count
    End Function
    Public Function nextElement() As Object
        intNr += 1
        Return lst(intNr - 1)
    End Function
End Class

Public Class LODokument
    Public ReadOnly Modell As clsDokument
    Friend ReadOnly Desktop As LODesktop
    Public ReadOnly Property Text As LOText
    Friend Sub New(dt As LODesktop, m As clsDokument)
        Desktop = dt
        Modell = m
        Text = New LOText(Me)
    End Sub
    Public Function GetText() As LOText
        Return Text
    End Function
    Public Function SupportsService(ServiceName As String) As Boolean
        Return ServiceName = "com.sun.star.text.TextDocument" OrElse ServiceName = "com.sun.star.document.OfficeDocument"
    End Function
    Public Function getBookmarks() As LOTextmarken
        Return New LOTextmarken(Me)
    End Function
    Public Function getContentControls() As LOKaestchenliste
        Return New LOKaestchenliste(Me)
    End Function
    ''' <summary>Der Controller mit Auswahl und Fenster: CurrentController.Selection, .Frame.ContainerWindow</summary>
    Public ReadOnly Property CurrentController As LOController
        Get
            Return New LOController(Me)
        End Get
    End Property
    ''' <summary>Speichern unter einer URL; hier nur als PDF (FilterName writer_pdf_Export)</summary>
    Public Sub storeToURL(URL As String, Arguments As Object)
        Dim strFilter = ""
        For Each p In If(TryCast(Arguments, Object()), {})
            If p IsNot Nothing AndAlso p.Name = "FilterName" Then strFilter = CStr(p.Value)
        Next
        If strFilter <> "writer_pdf_Export" Then Throw New COMException("Nur der Filter writer_pdf_Export wird unterstützt.")
        Modell.Als_Pdf_speichern(clsDokument.Pfad_aus_Url(URL))
    End Sub
End Class

''' <summary>Controller, Auswahl, Rahmen und Fenster in einem; der Ansichtscursor steht am Textanfang</summary>
Public Class LOController
    Private ReadOnly dok As LODokument
    Friend Sub New(d As LODokument)
        dok = d
    End Sub
    Public ReadOnly Property Selection As LOController
        Get
            Return Me
        End Get
    End Property
    Public Function getByIndex(Index As Integer) As LOBereich
        Return dok.Text.createTextCursor()
    End Function
    Public ReadOnly Property Frame As LOController
        Get
            Return Me
        End Get
    End Property
    Public ReadOnly Property ContainerWindow As LOController
        Get
            Return Me
        End Get
    End Property
    Public Sub setVisible(Visible As Boolean)
        If Visible Then dok.Desktop.Zeigen()
    End Sub
    Public Sub toFront()
        dok.Desktop.Zeigen()
    End Sub
    Public Sub setFocus()
    End Sub
End Class

Public Class LOText
    Private ReadOnly dok As LODokument
    Friend Sub New(d As LODokument)
        dok = d
    End Sub
    Public Function createTextCursor() As LOBereich
        Return New LOBereich(dok, dok.Modell.Bereich(0, 0))
    End Function
    Public Function createTextCursorByRange(aTextPosition As LOBereich) As LOBereich
        Return New LOBereich(dok, dok.Modell.Kopie(aTextPosition.Bereich))
    End Function
    Public Function getEnd() As LOBereich
        Return New LOBereich(dok, dok.Modell.Bereich(dok.Modell.Text.Length, dok.Modell.Text.Length))
    End Function
    ''' <summary>Mit Absorb ersetzt der Text den Bereich, sonst steht er an dessen Ende; der Cursor steht danach dahinter</summary>
    Public Sub insertString(xRange As LOBereich, aString As String, bAbsorb As Boolean)
        xRange.Einfuegen(aString, bAbsorb)
    End Sub
    ''' <summary>0 = Absatzende, 1 = Zeilenumbruch</summary>
    Public Sub insertControlCharacter(xRange As LOBereich, nControlCharacter As Integer, bAbsorb As Boolean)
        xRange.Einfuegen(If(nControlCharacter = 1, vbLf, vbCr), bAbsorb)
    End Sub
    ''' <summary>Absätze und Tabellen des Textes in ihrer Reihenfolge</summary>
    Public Function createEnumeration() As LOAufzaehlung
        Dim m = dok.Modell, lst As New List(Of Object)
        Dim intA = 0
        Do
            For Each t In m.Tabellen.Where(Function(x) x.Stelle.Pos = intA)
                lst.Add(New LOTabelle(dok, t))
            Next
            If intA >= m.Text.Length Then Exit Do
            Dim intE = m.Text.IndexOf(vbCr, intA)
            If intE < 0 Then intE = m.Text.Length
            lst.Add(New LOBereich(dok, m.Bereich(intA, intE)))
            intA = intE + 1
        Loop
        Return New LOAufzaehlung(lst)
    End Function
End Class

''' <summary>Textbereich, Cursor oder Absatz; im Fließtext, in einer Zelle oder in einem Kontrollkästchen (Rahmen)</summary>
Public Class LOBereich
    Private ReadOnly dok As LODokument
    Friend Bereich As clsBereich
    Friend Rahmen As clsBereich
    Public Property CharWeight As Single = 100
    Public Property CharFontName As String = "Liberation Sans"
    Public Property CharHeight As Single = 12
    Public Property ParaTopMargin As Integer
    Public Property ParaBottomMargin As Integer
    Public Property BreakType As Integer
    Public Property ParaTabStops As Object

    Friend Sub New(d As LODokument, b As clsBereich)
        dok = d
        Bereich = b
    End Sub
    Private ReadOnly Property M As clsDokument
        Get
            Return dok.Modell
        End Get
    End Property
    Friend Sub Einfuegen(s As String, bolErsetzen As Boolean)
        If Bereich.Tabelle IsNot Nothing Then
            setString(If(bolErsetzen, "", getString()) & s)
        Else
            M.Ersetzen(If(bolErsetzen, Bereich.A.Pos, Bereich.B.Pos), Bereich.B.Pos, s)
            Bereich.A.Pos = Bereich.B.Pos
        End If
    End Sub

    Public Function getString() As String
        Return M.Bereichstext(Bereich)
    End Function
    Public Sub setString(aString As String)
        M.Bereich_setzen(Bereich, aString)
    End Sub
    Public Property [String] As String
        Get
            Return getString()
        End Get
        Set(value As String)
            setString(value)
        End Set
    End Property
    Public Function getText() As LOText
        Return dok.Text
    End Function
    Public Function getStart() As LOBereich
        Return New LOBereich(dok, M.Bereich(Bereich.A.Pos, Bereich.A.Pos))
    End Function
    Public Function getEnd() As LOBereich
        Return New LOBereich(dok, M.Bereich(Bereich.B.Pos, Bereich.B.Pos))
    End Function
    Public Function supportsService(ServiceName As String) As Boolean
        Return ServiceName = "com.sun.star.text.Paragraph" OrElse ServiceName = "com.sun.star.text.TextRange"
    End Function
    Public ReadOnly Property TextTable As LOTabelle
        Get
            Return If(Bereich.Tabelle Is Nothing, Nothing, New LOTabelle(dok, Bereich.Tabelle))
        End Get
    End Property
    Public ReadOnly Property Cell As LOZelle
        Get
            Return If(Bereich.Tabelle Is Nothing, Nothing, New LOZelle(dok, Bereich.Tabelle, Bereich.Zeile, Bereich.Spalte))
        End Get
    End Property
    ''' <summary>Den Text einer Datei (hier RTF) an der Stelle einfügen; ihr letzter Absatz endet mit ihr,
    ''' der Cursor steht am Ende ihres Textes</summary>
    Public Sub insertDocumentFromURL(aURL As String, aOptions As Object)
        Einfuegen(clsDokument.Rtf_Text(clsDokument.Pfad_aus_Url(aURL)) & vbCr, True)
        If Bereich.Tabelle Is Nothing Then Setzen(Bereich.B.Pos - 1, Bereich.B.Pos - 1)
    End Sub

#Region "Cursor"
    Private Function Anfang() As Integer
        Return If(Rahmen Is Nothing, 0, Rahmen.A.Pos)
    End Function
    Private Function Ende() As Integer
        Return If(Rahmen Is Nothing, M.Text.Length, Rahmen.B.Pos)
    End Function
    Private Function Setzen(intA As Integer, intB As Integer) As Boolean
        If Bereich.Tabelle IsNot Nothing Then Return True
        Bereich.A.Pos = Math.Max(Anfang(), intA)
        Bereich.B.Pos = Math.Min(Ende(), Math.Max(Bereich.A.Pos, intB))
        Return True
    End Function
    Public Function goLeft(nCount As Integer, bExpand As Boolean) As Boolean
        Return If(bExpand, Setzen(Bereich.A.Pos - nCount, Bereich.B.Pos), Setzen(Bereich.A.Pos - nCount, Bereich.A.Pos - nCount))
    End Function
    Public Function goRight(nCount As Integer, bExpand As Boolean) As Boolean
        Return If(bExpand, Setzen(Bereich.A.Pos, Bereich.B.Pos + nCount), Setzen(Bereich.B.Pos + nCount, Bereich.B.Pos + nCount))
    End Function
    Public Sub gotoStart(bExpand As Boolean)
        Setzen(Anfang(), If(bExpand, Bereich.B.Pos, Anfang()))
    End Sub
    Public Sub gotoEnd(bExpand As Boolean)
        ' Der Cursor einer Zelle umfasst schon ihren ganzen Text
        If Bereich.Tabelle IsNot Nothing Then Return
        Setzen(If(bExpand, Bereich.A.Pos, Ende()), Ende())
    End Sub
    Public Sub collapseToEnd()
        Setzen(Bereich.B.Pos, Bereich.B.Pos)
    End Sub
    ''' <summary>An den Anfang des nächsten Absatzes</summary>
    Public Function gotoNextParagraph(bExpand As Boolean) As Boolean
        Dim intE = M.Text.IndexOf(vbCr, Bereich.B.Pos)
        If intE < 0 Then Return False
        Return Setzen(If(bExpand, Bereich.A.Pos, intE + 1), intE + 1)
    End Function
#End Region
End Class

Public Class LOTextmarken
    Private ReadOnly dok As LODokument
    Friend Sub New(d As LODokument)
        dok = d
    End Sub
    Public Function hasByName(aName As String) As Boolean
        Return dok.Modell.Textmarke(aName) IsNot Nothing
    End Function
    Public Function getByName(aName As String) As LOTextmarke
        Dim t = dok.Modell.Textmarke(aName)
        If t Is Nothing Then Throw New COMException("NoSuchElementException: " & aName)
        Return New LOTextmarke(dok, t)
    End Function
End Class

Public Class LOTextmarke
    Private ReadOnly dok As LODokument, t As clsTextmarke
    Friend Sub New(d As LODokument, tm As clsTextmarke)
        dok = d
        t = tm
    End Sub
    Public Function getAnchor() As LOBereich
        Return New LOBereich(dok, dok.Modell.Kopie(t.Bereich))
    End Function
End Class

Public Class LOTabelle
    Private ReadOnly dok As LODokument, t As clsTabelle
    Friend Sub New(d As LODokument, tab As clsTabelle)
        dok = d
        t = tab
    End Sub
    Public Function getName() As String
        Return t.Name
    End Function
    Public Function supportsService(ServiceName As String) As Boolean
        Return ServiceName = "com.sun.star.text.TextTable"
    End Function
    ''' <summary>Die Zeilen der Tabelle (getRows().insertByIndex)</summary>
    Public Function getRows() As LOTabelle
        Return Me
    End Function
    ''' <summary>nCount leere Zeilen mit den Zellen der Zeile nIndex (0-basiert) an dieser Stelle einfügen</summary>
    Public Sub insertByIndex(nIndex As Integer, nCount As Integer)
        t.Zeilen_einfuegen(nIndex, nCount, nIndex)
    End Sub
    ''' <summary>Zelle wie "B5": Spalte als Buchstabe, Zeile 1-basiert</summary>
    Public Function getCellByName(aCellName As String) As LOZelle
        Return New LOZelle(dok, t, CInt(aCellName.Substring(1)), AscW(aCellName(0)) - 64)
    End Function
End Class

Public Class LOZelle
    Private ReadOnly dok As LODokument, b As clsBereich
    Friend Sub New(d As LODokument, t As clsTabelle, intZeile As Integer, intSpalte As Integer)
        dok = d
        b = New clsBereich With {.Tabelle = t, .Zeile = intZeile, .Spalte = intSpalte}
    End Sub
    Public ReadOnly Property CellName As String
        Get
            Return ChrW(64 + b.Spalte) & b.Zeile
        End Get
    End Property
    Public Sub setString(aString As String)
        dok.Modell.Bereich_setzen(b, aString)
    End Sub
    Public Function createTextCursor() As LOBereich
        Return New LOBereich(dok, b)
    End Function
End Class

Public Class LOKaestchenliste
    Private ReadOnly dok As LODokument
    Friend Sub New(d As LODokument)
        dok = d
    End Sub
    Public Function getCount() As Integer
        Return dok.Modell.Kaestchen.Count
    End Function
    Public Function getByIndex(Index As Integer) As LOKaestchen
        Return New LOKaestchen(dok, dok.Modell.Kaestchen(Index))
    End Function
End Class

''' <summary>Kontrollkästchen: Checked setzt nur den Wert; das Zeichen schreibt der Aufrufer über den Cursor</summary>
Public Class LOKaestchen
    Private ReadOnly dok As LODokument, k As clsKaestchen
    Friend Sub New(d As LODokument, ka As clsKaestchen)
        dok = d
        k = ka
    End Sub
    Public ReadOnly Property Tag As String
        Get
            Return k.Tag
        End Get
    End Property
    Public Property Checked As Boolean
        Get
            Return k.Checked
        End Get
        Set(value As Boolean)
            k.Checked = value
        End Set
    End Property
    Public ReadOnly Property CheckedState As String
        Get
            Return k.CheckedState
        End Get
    End Property
    Public Function createTextCursor() As LOBereich
        Return New LOBereich(dok, dok.Modell.Bereich(k.Bereich.A.Pos, k.Bereich.B.Pos)) With {.Rahmen = k.Bereich}
    End Function
End Class
