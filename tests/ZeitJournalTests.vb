Imports System.IO

''' <summary>
''' Zeiterfassung: Journal schreiben und den Stand daraus lesen
''' </summary>
Public Class ZeitJournalTests
    Implements IDisposable

    Private ReadOnly strOrdner As String = Path.Combine(Path.GetTempPath(), "ZeitJournalTests_" & Guid.NewGuid.ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(strOrdner) Then Directory.Delete(strOrdner, True)
    End Sub

    <Fact>
    Public Sub Eintrag_wird_geschrieben_und_zurueckgelesen()
        Dim datUhr As New DateTime(2026, 3, 2, 9, 0, 0, DateTimeKind.Utc)
        Dim journal As New clsZeitJournal(strOrdner, "anna") With {.Uhr = Function() datUhr}
        Dim v As New clsZeitVerfahren With {.Zeichen = "12/26", .Mandant = "Müller", .Stundensatz1 = 240D, .Takt = 15}
        journal.Verfahren_speichern(v)

        Dim e As clsZeitEintrag = journal.Starten(clsZeitStand.Lesen(strOrdner), v.Id, "Anna", v.Stundensatz1, v.Takt)
        datUhr = datUhr.AddMinutes(31)
        e.Taetigkeit = "Telefonat" & vbTab & "mit Mandant"
        journal.Stoppen(e)

        Dim stand As clsZeitStand = clsZeitStand.Lesen(strOrdner)
        Dim gelesen As clsZeitEintrag = stand.Eintraege(v.Id).Single
        Assert.Equal("12/26", stand.Verfahren_suchen(v.Id).Zeichen)
        Assert.Equal(e.Id, gelesen.Id)
        Assert.Equal("Telefonat" & vbTab & "mit Mandant", gelesen.Taetigkeit)
        Assert.False(gelesen.Laeuft)
        Assert.Equal(31, gelesen.Minuten)
        Assert.Equal(45, gelesen.AbrechenbareMinuten)
        Assert.Equal(180D, gelesen.Betrag)
        Assert.Equal(datUhr, stand.NeuesteZeit)
        Assert.Single(stand.Offene_Eintraege(v.Id))
    End Sub
    <Fact>
    Public Sub Zwei_Anwender_Zusammenfuehren_Loeschen_Uebertragung_und_abgebrochene_Zeile()
        Dim datUhr As New DateTime(2026, 3, 2, 9, 0, 0, DateTimeKind.Utc)
        Dim anna As New clsZeitJournal(strOrdner, "anna") With {.Uhr = Function() datUhr}
        Dim ben As New clsZeitJournal(strOrdner, "ben") With {.Uhr = Function() datUhr}
        Dim vAlt As New clsZeitVerfahren With {.Zeichen = "5/26", .Stundensatz1 = 200D}
        Dim vNeu As New clsZeitVerfahren With {.Zeichen = "5/26 neu", .Stundensatz1 = 200D}
        anna.Verfahren_speichern(vAlt)
        datUhr = datUhr.AddSeconds(1)
        ben.Verfahren_speichern(vNeu)
        ' je ein Eintrag in den Journalen beider Anwender
        Dim eAnna As New clsZeitEintrag With {.VerfahrenId = vAlt.Id, .Person = "Anna", .Minuten = 30, .Stundensatz = 200D}
        Dim eBen As New clsZeitEintrag With {.VerfahrenId = vNeu.Id, .Person = "Ben", .Minuten = 20, .Stundensatz = 200D}
        datUhr = datUhr.AddSeconds(1)
        anna.Eintrag_speichern(eAnna)
        ben.Eintrag_speichern(eBen)
        ' zusammengeführt: die Einträge des alten Verfahrens gehören zum neuen
        datUhr = datUhr.AddSeconds(1)
        ben.Verfahren_zusammenfuehren(vAlt.Id, vNeu.Id)
        Dim stand = clsZeitStand.Lesen(strOrdner)
        Assert.Same(stand.Verfahren_suchen(vNeu.Id), stand.Verfahren_suchen(vAlt.Id))
        Assert.Equal(2, stand.Eintraege(vNeu.Id).Count)
        ' übertragen, danach geändert: die Übertragung bleibt
        datUhr = datUhr.AddSeconds(1)
        ben.Eintrag_uebertragen(eAnna.Id, "Rechnung vom 02.03.2026")
        datUhr = datUhr.AddSeconds(1)
        eAnna.Taetigkeit = "Telefonat"
        anna.Eintrag_speichern(eAnna)
        ' gelöscht: Eintrag von Ben
        datUhr = datUhr.AddSeconds(1)
        anna.Eintrag_loeschen(eBen.Id)
        ' eine beim Schreiben abgebrochene Zeile am Ende von Bens Journal zählt, wird aber nicht angewandt
        File.AppendAllText(Path.Combine(strOrdner, "Journal_ben.txt"), "2026-03-02T09:10:00.0000000Z" & vbTab & "L" & vbTab & eAnna.Id)
        stand = clsZeitStand.Lesen(strOrdner)
        Dim e As clsZeitEintrag = stand.Eintraege(vNeu.Id).Single
        Assert.Equal("Telefonat", e.Taetigkeit)
        Assert.Equal("Rechnung vom 02.03.2026", e.UebertragenIn)
        Assert.Empty(stand.Offene_Eintraege(vNeu.Id))
        Assert.Equal(1, stand.AbgebrocheneZeilen)
        ' ein gelöschtes Verfahren verschwindet aus der Liste
        datUhr = datUhr.AddSeconds(1)
        anna.Verfahren_loeschen(vNeu.Id)
        Assert.Empty(clsZeitStand.Lesen(strOrdner).Verfahren)
    End Sub
End Class
