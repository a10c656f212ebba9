' Ersatz für Microsoft Word (ProgId "Word.Application"): kein Textprogramm, sondern ein schlichtes
' Objektmodell mit den Mitgliedern, die das Programm spät gebunden aufruft (modWordstarten,
' modPKHAntrag, frmStrafkosten.Menue), mit deren Parameternamen. Die Dokumente sind clsDokument;
' Formatierungen werden angenommen und nicht dargestellt. Sichtbar zeigt es den Text der Dokumente.
' GetObject(, "Word.Application") findet kein laufendes Word.
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("Word.Application")>
Public Class WordAnwendung
    ''' <summary>Alle Dokumente, die in diesem Lauf angelegt oder geöffnet wurden</summary>
    Public Shared ReadOnly Property Alle As New List(Of WordDokument)
    Public ReadOnly Property Documents As WordDokumente
    Public ReadOnly Property Options As New WordOptionen
    Public ReadOnly Property Selection As WordAuswahl
    Public Property WindowState As Integer
    Private frm As frmAnzeige

    Public Sub New()
        Documents = New WordDokumente(Me)
        Selection = New WordAuswahl(Me)
    End Sub

    Public Property Visible As Boolean
        Get
            Return frm IsNot Nothing AndAlso frm.Visible
        End Get
        Set(value As Boolean)
            If value Then Activate() Else frm?.Hide()
        End Set
    End Property

    Public ReadOnly Property ActiveDocument As WordDokument
        Get
            If Selection.Dok Is Nothing Then Throw New COMException("Dieser Befehl ist nicht verfügbar, weil kein Dokument geöffnet ist.")
            Return Selection.Dok
        End Get
    End Property

    Public ReadOnly Property ActiveWindow As WordFenster
        Get
            Return New WordFenster(ActiveDocument)
        End Get
    End Property

    Public Sub Activate()
        If frm Is Nothing OrElse frm.IsDisposed Then frm = New frmAnzeige("Word (Ersatz)")
        frm.Zeigen(Documents.Liste.Select(Function(d) d.Modell))
    End Sub
End Class

''' <summary>Fenster, Bereich, Ansicht und Zoom in einem: ActiveWindow.ActivePane.View.Zoom.PageFit</summary>
Public Class WordFenster
    Private ReadOnly dok As WordDokument
    Public Property WindowState As Integer
    Public Property PageFit As Integer
    Friend Sub New(d As WordDokument)
        dok = d
    End Sub
    Public ReadOnly Property Caption As String
        Get
            Return dok.Name
        End Get
    End Property
    Public ReadOnly Property Hwnd As Integer
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property ActivePane As WordFenster
        Get
            Return Me
        End Get
    End Property
    Public ReadOnly Property View As WordFenster
        Get
            Return Me
        End Get
    End Property
    Public ReadOnly Property Zoom As WordFenster
        Get
            Return Me
        End Get
    End Property
End Class

Public Class WordOptionen
    Private ReadOnly dicPfade As New Dictionary(Of Integer, String)
    Public Property DefaultFilePath(intArt As Integer) As String
        Get
            Return If(dicPfade.ContainsKey(intArt), dicPfade(intArt), "")
        End Get
        Set(value As String)
            dicPfade(intArt) = value
        End Set
    End Property
End Class

Public Class WordDokumente
    Friend ReadOnly Liste As New List(Of WordDokument)
    Private ReadOnly app As WordAnwendung
    Friend Sub New(a As WordAnwendung)
        app = a
    End Sub
    Public ReadOnly Property Count As Integer
        Get
            Return Liste.Count
        End Get
    End Property
    ''' <summary>Neues Dokument nach der Vorlage; es wird das aktive, die Auswahl steht am Anfang</summary>
    Public Function Add(Optional Template As String = "") As WordDokument
        Dim m = If(Template = "", New clsDokument, clsDokument.Laden(Template))
        m.Name = "Dokument" & (WordAnwendung.Alle.Count + 1)
        Return Aufnehmen(New WordDokument(app, m))
    End Function
    ''' <summary>Die Datei selbst öffnen, z. B. einen Briefkopf zum Bearbeiten</summary>
    Public Function Open(FileName As String) As WordDokument
        Return Aufnehmen(New WordDokument(app, clsDokument.Laden(FileName)))
    End Function
    Private Function Aufnehmen(d As WordDokument) As WordDokument
        Liste.Add(d)
        WordAnwendung.Alle.Add(d)
        app.Selection.Setzen(d.Range(0, 0))
        Return d
    End Function
End Class

Public Class WordDokument
    Public ReadOnly Modell As clsDokument
    Private ReadOnly app As WordAnwendung
    Public ReadOnly Property Bookmarks As WordTextmarken
    Public Property Saved As Boolean = True
    Friend Sub New(a As WordAnwendung, m As clsDokument)
        app = a
        Modell = m
        Bookmarks = New WordTextmarken(a, Me)
    End Sub
    Public ReadOnly Property Name As String
        Get
            Return Modell.Name
        End Get
    End Property
    Public ReadOnly Property Content As WordBereich
        Get
            Return Range(0, Modell.Text.Length)
        End Get
    End Property
    Public Function Range(Optional Start As Integer = 0, Optional [End] As Integer = 0) As WordBereich
        Return New WordBereich(app, Me, Modell.Bereich(Start, [End]))
    End Function
    Public Function SelectContentControlsByTag(Tag As String) As List(Of WordKaestchen)
        Return Modell.Kaestchen.Where(Function(k) k.Tag = Tag).Select(Function(k) New WordKaestchen(Modell, k)).ToList
    End Function
    ''' <summary>Als PDF ausgeben (ExportFormat 17 = wdExportFormatPDF)</summary>
    Public Sub ExportAsFixedFormat(OutputFileName As String, ExportFormat As Integer)
        If ExportFormat <> 17 Then Throw New COMException("Nur PDF (17) wird unterstützt.")
        Modell.Als_Pdf_speichern(OutputFileName)
    End Sub
End Class

Public Class WordTextmarken
    Private ReadOnly app As WordAnwendung, dok As WordDokument
    Friend Sub New(a As WordAnwendung, d As WordDokument)
        app = a
        dok = d
    End Sub
    Public Function Exists(Name As String) As Boolean
        Return dok.Modell.Textmarke(Name) IsNot Nothing
    End Function
    Default Public ReadOnly Property Item(Name As String) As WordTextmarke
        Get
            Dim t = dok.Modell.Textmarke(Name)
            If t Is Nothing Then Throw New COMException("Das angeforderte Element existiert nicht in der Auflistung: " & Name)
            Return New WordTextmarke(app, dok, t)
        End Get
    End Property
    ''' <summary>Textmarke über Range setzen, ohne Range über die Auswahl</summary>
    Public Function Add(Name As String, Optional Range As Object = Nothing) As WordTextmarke
        Dim b As WordBereich = If(Range, app.Selection)
        dok.Modell.Textmarken.RemoveAll(Function(x) String.Equals(x.Name, Name, StringComparison.OrdinalIgnoreCase))
        Dim t As New clsTextmarke With {.Name = Name, .Bereich = dok.Modell.Kopie(b.Bereich)}
        dok.Modell.Textmarken.Add(t)
        Return New WordTextmarke(app, dok, t)
    End Function
End Class

Public Class WordTextmarke
    Private ReadOnly app As WordAnwendung, dok As WordDokument, t As clsTextmarke
    Friend Sub New(a As WordAnwendung, d As WordDokument, tm As clsTextmarke)
        app = a
        dok = d
        t = tm
    End Sub
    Public ReadOnly Property Range As WordBereich
        Get
            Return New WordBereich(app, dok, dok.Modell.Kopie(t.Bereich))
        End Get
    End Property
    Public Sub [Select]()
        app.Selection.Setzen(Range)
    End Sub
    Public Sub Delete()
        dok.Modell.Textmarken.Remove(t)
    End Sub
End Class

''' <summary>Ein Bereich: im Fließtext, eine Zelle oder eine Tabellenzeile (Spalte 0)</summary>
Public Class WordBereich
    Protected app As WordAnwendung
    Friend Dok As WordDokument
    Friend Bereich As clsBereich
    Public ReadOnly Property Font As New clsSchrift
    Public ReadOnly Property ParagraphFormat As New WordAbsatzformat

    Friend Sub New(a As WordAnwendung, d As WordDokument, b As clsBereich)
        app = a
        Dok = d
        Bereich = b
    End Sub

    Private ReadOnly Property M As clsDokument
        Get
            Return Dok.Modell
        End Get
    End Property

    Public ReadOnly Property Start As Integer
        Get
            Return If(Bereich.Tabelle Is Nothing, Bereich.A.Pos, Bereich.Tabelle.Stelle.Pos)
        End Get
    End Property
    Public ReadOnly Property [End] As Integer
        Get
            Return If(Bereich.Tabelle Is Nothing, Bereich.B.Pos, Bereich.Tabelle.Stelle.Pos)
        End Get
    End Property
    Public Property Text As String
        Get
            Return M.Bereichstext(Bereich)
        End Get
        Set(value As String)
            M.Bereich_setzen(Bereich, value)
        End Set
    End Property

    ''' <summary>0 = auf das Ende, 1 = auf den Anfang</summary>
    Public Sub Collapse(Optional Direction As Integer = 1)
        If Direction = 0 Then Bereich.A.Pos = Bereich.B.Pos Else Bereich.B.Pos = Bereich.A.Pos
    End Sub
    Public Sub [Select]()
        app.Selection.Setzen(Me)
    End Sub
    Public Sub Delete()
        Text = ""
    End Sub
    Public Sub InsertAfter(Text As String)
        If Bereich.Tabelle IsNot Nothing Then
            Me.Text &= Text
        Else
            M.Ersetzen(Bereich.B.Pos, Bereich.B.Pos, Text)
        End If
    End Sub

    ''' <summary>Absatz Nr. intNr, gezählt ab dem Absatz, in dem der Bereich beginnt; mit seiner Absatzmarke</summary>
    Public ReadOnly Property Paragraphs(intNr As Integer) As WordAbsatz
        Get
            Dim intA = If(Start = 0, 0, M.Text.LastIndexOf(vbCr, Start - 1) + 1)
            Dim intE As Integer
            For i = 1 To intNr
                intE = M.Text.IndexOf(vbCr, intA)
                intE = If(intE < 0, M.Text.Length, intE + 1)
                If i < intNr Then intA = intE
            Next
            Return New WordAbsatz(New WordBereich(app, Dok, M.Bereich(intA, intE)))
        End Get
    End Property
    Public ReadOnly Property Tables(intNr As Integer) As WordTabelle
        Get
            If Bereich.Tabelle Is Nothing Then Throw New COMException("Der Bereich liegt in keiner Tabelle.")
            Return New WordTabelle(app, Dok, Bereich.Tabelle)
        End Get
    End Property
    Public ReadOnly Property Cells(intNr As Integer) As WordZelle
        Get
            Return New WordZelle(app, Dok, Bereich.Tabelle, Bereich.Zeile, Bereich.Spalte)
        End Get
    End Property
End Class

''' <summary>Die Auswahl (Selection): ein Bereich, auf den Select und die Eingabe wirken</summary>
Public Class WordAuswahl
    Inherits WordBereich
    Friend Sub New(a As WordAnwendung)
        MyBase.New(a, Nothing, Nothing)
    End Sub
    Friend Sub Setzen(b As WordBereich)
        Dok = b.Dok
        Bereich = b.Dok.Modell.Kopie(b.Bereich)
    End Sub
    ''' <summary>Ersetzt die Auswahl; danach steht sie hinter dem Text</summary>
    Public Sub TypeText(Text As String)
        If Bereich.Tabelle IsNot Nothing Then
            Me.Text &= Text
        Else
            Dok.Modell.Ersetzen(Bereich.A.Pos, Bereich.B.Pos, Text)
            Bereich.A.Pos = Bereich.B.Pos
        End If
    End Sub
    Public Sub TypeParagraph()
        TypeText(vbCr)
    End Sub
    Public Sub InsertFile(FileName As String)
        TypeText(clsDokument.Rtf_Text(FileName))
    End Sub
    Public Sub InsertRowsBelow(NumRows As Integer)
        Bereich.Tabelle.Zeilen_einfuegen(Bereich.Zeile, NumRows, Bereich.Zeile - 1)
    End Sub
End Class

Public Class WordAbsatz
    Public ReadOnly Property Range As WordBereich
    Public Property SpaceBefore As Single
    Friend Sub New(b As WordBereich)
        Range = b
    End Sub
End Class

Public Class WordTabelle
    Private ReadOnly app As WordAnwendung, dok As WordDokument, t As clsTabelle
    Friend Sub New(a As WordAnwendung, d As WordDokument, tab As clsTabelle)
        app = a
        dok = d
        t = tab
    End Sub
    ''' <summary>Im Fließtext die Stelle der Tabelle; Text, der dort eingefügt wird, steht dahinter</summary>
    Public ReadOnly Property Range As WordBereich
        Get
            Return dok.Range(t.Stelle.Pos, t.Stelle.Pos)
        End Get
    End Property
    Public ReadOnly Property Rows(intZeile As Integer) As WordZelle
        Get
            Return New WordZelle(app, dok, t, intZeile, 0)
        End Get
    End Property
    Public Function Cell(Row As Integer, Column As Integer) As WordZelle
        Return New WordZelle(app, dok, t, Row, Column)
    End Function
End Class

''' <summary>Zelle oder, mit Spalte 0, ganze Zeile einer Tabelle</summary>
Public Class WordZelle
    Public ReadOnly Property Range As WordBereich
    Friend Sub New(a As WordAnwendung, d As WordDokument, t As clsTabelle, intZeile As Integer, intSpalte As Integer)
        Range = New WordBereich(a, d, New clsBereich With {.Tabelle = t, .Zeile = intZeile, .Spalte = intSpalte})
    End Sub
    Public ReadOnly Property RowIndex As Integer
        Get
            Return Range.Bereich.Zeile
        End Get
    End Property
    Public Sub [Select]()
        Range.Select()
    End Sub
End Class

Public Class WordKaestchen
    Private ReadOnly m As clsDokument, k As clsKaestchen
    Friend Sub New(d As clsDokument, ka As clsKaestchen)
        m = d
        k = ka
    End Sub
    Public Property Checked As Boolean
        Get
            Return k.Checked
        End Get
        Set(value As Boolean)
            m.Ankreuzen(k, value)
        End Set
    End Property
End Class

''' <summary>Schrift und Absatzformat werden angenommen, aber nicht dargestellt</summary>
Public Class clsSchrift
    Public Property Name As String = "Arial"
    Public Property Size As Single = 11
    Public Property Bold As Boolean
End Class

Public Class WordAbsatzformat
    Public Property PageBreakBefore As Boolean
    Public Property LeftIndent As Single
    Public Property FirstLineIndent As Single
    Public Property SpaceBefore As Single
    Public Property SpaceAfter As Single
    Public ReadOnly Property TabStops As New WordTabstopps
End Class

Public Class WordTabstopps
    Public ReadOnly Liste As New List(Of Single)
    Public Sub ClearAll()
        Liste.Clear()
    End Sub
    Public Sub Add(Position As Single, Optional Alignment As Integer = 0)
        Liste.Add(Position)
    End Sub
End Class
