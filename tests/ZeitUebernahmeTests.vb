Imports System.IO

''' <summary>
''' Einträge der Zeiterfassung in die Vergütungsvereinbarung übernehmen ("Zeiterfassung ...")
''' </summary>
Public Class ZeitUebernahmeTests

    <Fact>
    Public Sub Offene_Eintraege_werden_uebernommen_und_als_abgerechnet_markiert()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Dim strOrdner As String = strZeiterfassungPfad
                                    Try
                                        ' zwei Verfahren in der Zeiterfassung, je ein abgeschlossener Eintrag
                                        Dim datUhr As New DateTime(2026, 3, 2, 9, 0, 0, DateTimeKind.Utc)
                                        Dim journal As New clsZeitJournal(strOrdner, "anna") With {.Uhr = Function() datUhr}
                                        Dim vAnderes As New clsZeitVerfahren With {.Zeichen = "7/26", .Mandant = "Schulz", .Stundensatz1 = 200D, .Takt = 6}
                                        Dim vEigenes As New clsZeitVerfahren With {.Zeichen = "12/26", .Mandant = "Müller", .Stundensatz1 = 240D, .Takt = 15}
                                        For Each v In {vAnderes, vEigenes}
                                            journal.Verfahren_speichern(v)
                                            Dim e = journal.Starten(clsZeitStand.Lesen(strOrdner), v.Id, "Anna", v.Stundensatz1, v.Takt)
                                            datUhr = datUhr.AddMinutes(50)
                                            e.Taetigkeit = "Aktenstudium " & v.Zeichen
                                            journal.Stoppen(e)
                                        Next
                                        frm.txtGeschaeftszeichen.Text = "12/26"
                                        GebuehrenTests.Knoten_klicken(frm, "Vergütungsvereinbarung")
                                        Dim lstAngezeigt As New List(Of String)
                                        Testumgebung.Bedienen(Of frmZeitUebernahme)(Sub(f)
                                                                                        Dim lv = Testumgebung.Feld(Of ListView)(f, "lvEintraege")
                                                                                        lstAngezeigt.AddRange(lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                                                        lv.Items(0).Checked = True
                                                                                        Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                                    End Sub)
                                        frm.cmdAusZeiterfassung.PerformClick()
                                        ' das Verfahren mit dem Geschäftszeichen der Rechnung steht oben
                                        Assert.Equal({"12/26 – Müller", "7/26 – Schulz"}, lstAngezeigt)
                                        ' 50 Minuten im 15-Minuten-Takt = 1:00 zu 240 €
                                        Dim lvi = frm.lvZeitverguetung.Items.Cast(Of ListViewItem).Single
                                        Assert.Equal("Aktenstudium 12/26", lvi.Text)
                                        Assert.Equal("1:00", lvi.SubItems(1).Text)
                                        Assert.Equal("240,00", lvi.SubItems(3).Text)
                                        ' in der Zeiterfassung abgerechnet, das andere Verfahren bleibt offen
                                        Dim stand = clsZeitStand.Lesen(strOrdner)
                                        Assert.Empty(stand.Offene_Eintraege(vEigenes.Id))
                                        Assert.StartsWith("Rechnung vom", stand.Eintraege(vEigenes.Id).Single.UebertragenIn)
                                        Assert.Single(stand.Offene_Eintraege(vAnderes.Id))
                                    Finally
                                        If Directory.Exists(strOrdner) Then Directory.Delete(strOrdner, True)
                                    End Try
                                End Sub)
    End Sub
End Class
