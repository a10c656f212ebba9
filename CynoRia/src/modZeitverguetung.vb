Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>
''' Zeitvergütung einer Vergütungsvereinbarung
''' </summary>
Public Module modZeitverguetung

    Public ReadOnly Property HinweisZeitnachweisTitel As String = "Zeitnachweis"

    Public ReadOnly Property HinweisZeitnachweis As String =
        "Eine Zeitvergütung ist nur geschuldet, wenn sie in Textform vereinbart ist (§ 3a RVG). " &
        "Halten Sie für jede Tätigkeit Datum, Gegenstand und Dauer fest; die Übersicht wird mit der Rechnung ausgegeben."

    ''' <summary>
    ''' Datei der Tätigkeitsliste im Systemordner
    ''' </summary>
    Friend Function Taetigkeiten_Datei() As String
        Return strStrafkostenSystem & "taetigkeiten.txt"
    End Function

    ''' <summary>
    ''' Tätigkeitsliste aus System\taetigkeiten.txt oder der angegebenen Datei (UTF-8, je Zeile eine Tätigkeit,  _
    ''' "#" für Anmerkungen); fehlt die Datei, gelten die Standardtätigkeiten.
    ''' </summary>
    Public Function Taetigkeiten_laden(Optional ByVal strDatei As String = Nothing) As List(Of String)
        If strDatei Is Nothing Then strDatei = Taetigkeiten_Datei()
        Dim strZeilen As String() = If(File.Exists(strDatei), File.ReadAllLines(strDatei, Encoding.UTF8), StandardTaetigkeiten)
        ' Anders als in der Zeiterfassung bleibt "…" stehen: es setzt die Schreibmarke an den Anfang.
        Return strZeilen.Where(Function(z) z.Trim <> "" AndAlso Not z.TrimStart.StartsWith("#")).Select(Function(z) z.Trim).ToList
    End Function

    ''' <summary>
    ''' Zeilen der Zeitvergütung nach dem Datum (Spalte 4, TT.MM.JJJJ) sortieren; Zeilen ohne Datum kommen ans Ende.
    ''' </summary>
    Public Sub Zeitverguetung_sortieren(ByVal lv As ListView)
        Dim Datum As Func(Of ListViewItem, Date) =
            Function(itm)
                Dim dat As Date
                If itm.SubItems.Count > 4 AndAlso Date.TryParseExact(itm.SubItems(4).Text, "dd.MM.yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, dat) Then Return dat
                Return Date.MaxValue
            End Function
        Dim lstSortiert As List(Of ListViewItem) = lv.Items.Cast(Of ListViewItem).OrderBy(Datum).ToList
        lv.BeginUpdate()
        lv.Items.Clear()
        lv.Items.AddRange(lstSortiert.ToArray)
        lv.EndUpdate()
    End Sub

    ''' <summary>
    ''' Minuten auf volle Zeittakte aufrunden, Takt 0 = minutengenau (wie in der Zeiterfassung)
    ''' </summary>
    Public Function ZeittaktMinuten(ByVal intMinuten As Integer, ByVal intTakt As Integer) As Integer
        Return clsZeitEintrag.Zeittakt_aufrunden(intMinuten, intTakt)
    End Function

    ''' <summary>
    ''' Betrag einer vereinbarten Auslage: Einzelbetrag mal Anzahl, auf Cent gerundet
    ''' </summary>
    Public Function VereinbarteAuslage(ByVal decBetrag As Decimal, ByVal decAnzahl As Decimal) As Decimal
        Return Runden(decBetrag * decAnzahl)
    End Function

End Module
