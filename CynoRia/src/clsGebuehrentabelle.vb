' Reads a fee table whose file holds three lines per step (the upper value limit, the Wahlanwalt
' amount and the Tabelle49 amount, all in de-DE number format) and caches one instance per path,
' matched without regard to case. Laden looks in the cache under a lock and only otherwise runs
' the private constructor, which throws if no step was read. Grundgebuehr and HoechsterWert take
' the first and last steps as they appear in the file, so the steps need to be in ascending order
' of WertBis.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Globalization
Imports System.IO

Public Class clsGebuehrentabelle
    Public ReadOnly Property Datei As String
    Private Structure Stufe
        Public WertBis As Decimal
        Public Wahlanwalt As Decimal
        Public Tabelle49 As Decimal
    End Structure

    Private ReadOnly lstStufen As New List(Of Stufe)()
    Private Shared ReadOnly dicZwischenspeicher As New _
                    Dictionary(Of String, clsGebuehrentabelle)(StringComparer.OrdinalIgnoreCase)

    Private Sub New(strDatei As String)
        _Datei = strDatei

        Dim ciDeutsch As CultureInfo = CultureInfo.GetCultureInfo("de-DE")
        ' A missing file makes ReadAllLines throw here, unlike the rule file, which tolerates a
        ' missing file.
        Dim arrZeile As String() = File.ReadAllLines(strDatei)

        Dim i As Integer = 0
        ' One or two leftover lines at the end that do not make a full step are ignored.
        While i + 2 < arrZeile.Length
            ' A blank first line skips it together with the next two lines, so the following step
            ' is read from the line three further on.
            If arrZeile(i).Trim() = "" Then
                i += 3
                Continue While
            End If

            Dim S As Stufe
            ' A line that is not a number throws a FormatException, and Laden then caches nothing.
            S.WertBis = Decimal.Parse(arrZeile(i).Trim(), NumberStyles.Number, ciDeutsch)
            S.Wahlanwalt = Decimal.Parse(arrZeile(i + 1).Trim(), NumberStyles.Number, ciDeutsch)
            S.Tabelle49 = Decimal.Parse(arrZeile(i + 2).Trim(), NumberStyles.Number, ciDeutsch)

            lstStufen.Add(S)

            i += 3
        End While

        ' This check keeps the index in HoechsterWert valid.
        If lstStufen.Count = 0 Then _
            Throw New InvalidDataException("Die Gebührentabelle " & strDatei & " enthält keine Stufen.")
    End Sub

    Public Shared Function Laden(strDatei As String) As clsGebuehrentabelle
        ' Erst zum Zugriff auf den Zwischenspeicher sperren
        SyncLock dicZwischenspeicher
            Dim objTabelle As clsGebuehrentabelle = Nothing

            ' 1. In der Liste suchen; wenn vorhanden, dann ausgeben
            If Not dicZwischenspeicher.TryGetValue(strDatei, objTabelle) Then
                ' 2. Datei laden und in Liste eintragen
                objTabelle = New clsGebuehrentabelle(strDatei)
                dicZwischenspeicher.Add(strDatei, objTabelle)
            End If

            ' 3. Tabelle ausgeben
            Return objTabelle
        End SyncLock
    End Function

    Public Shared Function Pfad(strSystemordner As String, intRVGVersion As Integer) As String
        Return Path.Combine(strSystemordner, "RVG_" & intRVGVersion.ToString(System.Globalization.CultureInfo.InvariantCulture), "RVGtabelle.dat")
    End Function

    Public ReadOnly Property HoechsterWert As Decimal
        Get
            Return lstStufen(lstStufen.Count - 1).WertBis
        End Get
    End Property

    ''' <summary>
    ''' With steps up to 500 and up to 1000, a value of 600 takes the second step. Any value above
    ''' the last limit throws.
    ''' </summary>
    Public Function Grundgebuehr(decWert As Decimal, bolTabelle49 As Boolean) As Decimal
        For Each S As Stufe In lstStufen
            If decWert <= S.WertBis Then
                Return If(bolTabelle49, S.Tabelle49, S.Wahlanwalt)
            End If
        Next

        Throw New ArgumentOutOfRangeException("decWert", decWert,
            "Der Gegenstandswert übersteigt die Gebührentabelle (bis " &
            HoechsterWert.ToString("#,##0.00", CultureInfo.GetCultureInfo("de-DE")) & " €).")
    End Function

    ''' <summary>
    ''' Walks the steps until one whose Tabelle49 amount times decSatz, rounded to cents, reaches
    ''' decBetrag49. It then returns the Wahlanwalt amount times decSatz, but never less than
    ''' decBetrag49. If no step reaches it, the input comes back unchanged.
    ''' </summary>
    Public Function Wahlanwaltsgebuehr_zu_49(decBetrag49 As Decimal, decSatz As Decimal) As Decimal
        For Each S As Stufe In lstStufen
            Dim decTeil49 As Decimal = Decimal.Round(S.Tabelle49 * decSatz, 2, MidpointRounding.AwayFromZero)

            ' Allows half a cent of tolerance: with a rate of 1.3 and Tabelle49 at 100, 130.00
            ' matches an input of 130.004.
            If decTeil49 >= decBetrag49 - 0.005D Then
                Return Math.Max(Decimal.Round(S.Wahlanwalt * decSatz, 2, MidpointRounding.AwayFromZero), decBetrag49)
            End If
        Next

        Return decBetrag49
    End Function
End Class
