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
End Class
