' Loads a semicolon-separated rule file into a list of clsAnrechnungsregel objects and keeps one
' instance per path in a shared cache, matched without regard to case. The constructor is private,
' so Laden is the only way in: under a lock it returns the cached instance or runs the
' constructor, which parses the file line by line. A missing file gives an empty rule list, and
' that empty instance is cached as well. Pfad builds the file path for a version folder, and
' RegelnFuer filters the loaded rules for one VV number.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Globalization
Imports System.IO
Imports System.Text

Public Class clsAnrechnungsregeln
    Public ReadOnly Property Datei As String
    ''' <summary>
    ''' Filled only by the constructor; the list itself stays mutable, and the instance is shared
    ''' through the cache, so changes made by one caller are seen by every other.
    ''' </summary>
    Public ReadOnly Property Regeln As New List(Of clsAnrechnungsregel)

    ''' <summary>
    ''' Entries are never removed, so edits to a file on disk are not picked up once that path has
    ''' been loaded.
    ''' </summary>
    Private Shared ReadOnly dicZwischenspeicher As New _
                    Dictionary(Of String, clsAnrechnungsregeln)(StringComparer.OrdinalIgnoreCase)

    Private Sub New(strDatei As String)
        _Datei = strDatei

        ' Leaves Regeln empty, and Laden still caches the result, so a file created later is not
        ' read.
        If Not File.Exists(strDatei) Then Return

        Dim ciDeutsch As CultureInfo = CultureInfo.GetCultureInfo("de-DE")

        For Each strZeile As String In File.ReadAllLines(strDatei, Encoding.UTF8)
            If strZeile.Trim() = "" OrElse strZeile.TrimStart().StartsWith("#", StringComparison.Ordinal) Then Continue For
            Dim strSpalte As String() = strZeile.Split(";"c)
            ' Lines with fewer than eight columns are dropped without notice; a ninth column is
            ' optional and anything after it is ignored.
            If strSpalte.Length < 8 Then Continue For

            Dim A As New clsAnrechnungsregel

            ' "GESAMT: 3" sets GesamtTeil to 3. A non-numeric rest makes Integer.Parse throw,
            ' which aborts the whole load before anything is cached.
            If strSpalte(0).StartsWith("GESAMT:", StringComparison.OrdinalIgnoreCase) Then
                A.GesamtTeil = Integer.Parse(strSpalte(0).Substring(7).Trim(), CultureInfo.InvariantCulture)
            Else
                For Each strTeil As String In strSpalte(0).Split(","c)
                    If strTeil.Trim() <> "" Then A.Ziele.Add(strTeil.Trim())
                Next
            End If
            ' Unlike the other columns, this one does not go through Wert, so a literal "NULL" is
            ' kept as it stands.
            A.Quelle = strSpalte(1).Trim()
            A.Bezeichnung = Wert(strSpalte(2))
            A.Art = ArtLesen(strSpalte(3))
            A.AnteilText = If(Wert(strSpalte(4)) = "", "1", Wert(strSpalte(4)))
            A.Anteil = AnteilLesen(A.AnteilText, ciDeutsch)
            ' Numbers are read in de-DE format, so "1.500,50" becomes 1500.50; an empty or NULL
            ' column leaves the default.
            If Wert(strSpalte(5)) <> "" Then A.Hoechstsatz = Decimal.Parse(Wert(strSpalte(5)), NumberStyles.Number, ciDeutsch)
            If Wert(strSpalte(6)) <> "" Then A.Hoechstbetrag = Decimal.Parse(Wert(strSpalte(6)), NumberStyles.Number, ciDeutsch)
            A.Fundstelle = Wert(strSpalte(7))
            If strSpalte.Length > 8 Then A.Hinweis = Wert(strSpalte(8))

            Regeln.Add(A)
        Next
    End Sub

    ''' <summary>
    ''' Trims the column and maps "NULL" in any case to an empty string.
    ''' </summary>
    Private Shared Function Wert(s As String) As String
        Dim t As String = s.Trim()
        Return If(t.Equals("NULL", StringComparison.OrdinalIgnoreCase), "", t)
    End Function

    ''' <summary>
    ''' Unknown or empty text falls back to Spezial, which RegelnFuer leaves out unless
    ''' bolMitSpezial is set.
    ''' </summary>
    Private Shared Function ArtLesen(s As String) As Anrechnungsart
        Select Case s.Trim().ToUpperInvariant()
            Case "SATZ" : Return Anrechnungsart.Satz
            Case "BETRAG" : Return Anrechnungsart.Betrag
            Case "FEST" : Return Anrechnungsart.Fest
            Case "BERATUNG" : Return Anrechnungsart.Beratung
            Case Else : Return Anrechnungsart.Spezial
        End Select
    End Function

    ''' <summary>
    ''' A fraction is split at "/", so "13/20" gives 0.65; only the first two parts are used, and a
    ''' zero denominator throws DivideByZeroException.
    ''' </summary>
    Private Shared Function AnteilLesen(s As String, ci As CultureInfo) As Decimal
        If s.Contains("/") Then
            Dim t As String() = s.Split("/"c)
            Return Decimal.Parse(t(0), NumberStyles.Number, ci) / Decimal.Parse(t(1), NumberStyles.Number, ci)
        End If
        Return Decimal.Parse(s, NumberStyles.Number, ci)
    End Function
    ''' <summary>
    ''' The lock means that concurrent first calls for one path parse the file only once. If the
    ''' constructor throws, nothing is cached and the next call tries again.
    ''' </summary>
    Public Shared Function Laden(strDatei As String) As clsAnrechnungsregeln
        ' Erst zum Zugriff auf den Zwischenspeicher sperren
        SyncLock dicZwischenspeicher
            Dim objTabelle As clsAnrechnungsregeln = Nothing

            ' 1. In der Liste suchen; wenn vorhanden, dann ausgeben
            If Not dicZwischenspeicher.TryGetValue(strDatei, objTabelle) Then
                ' 2. Datei laden und in Liste eintragen
                objTabelle = New clsAnrechnungsregeln(strDatei)
                dicZwischenspeicher.Add(strDatei, objTabelle)
            End If

            ' 3. Regeln ausgeben
            Return objTabelle
        End SyncLock
    End Function

    ''' <summary>
    ''' For example, ("C:\sys", 5) gives C:\sys\RVG_5\anrechnung.txt.
    ''' </summary>
    Public Shared Function Pfad(strSystemordner As String, intRVGVersion As Integer) As String
        Return Path.Combine(strSystemordner, "RVG_" & intRVGVersion.ToString(System.Globalization.CultureInfo.InvariantCulture), "anrechnung.txt")
    End Function

    ''' <summary>
    ''' Builds a new list on every call, keeping the order of the file.
    ''' </summary>
    Public Function RegelnFuer(strVVNummer As String, Optional bolMitSpezial As Boolean = False) As List(Of clsAnrechnungsregel)
        Dim lst As New List(Of clsAnrechnungsregel)
        For Each A As clsAnrechnungsregel In Regeln
            If A.Art = Anrechnungsart.Spezial AndAlso Not bolMitSpezial Then Continue For
            If A.GiltFuer(strVVNummer) Then lst.Add(A)
        Next
        Return lst
    End Function
End Class
