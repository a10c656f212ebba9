''' <summary>
''' Vergütungsvereinbarung: Zeitvergütung, Pauschale, vereinbarte Auslagen, Tätigkeitsliste
''' </summary>
Public Class VereinbarungTests

    Private Shared Sub Zeit_eintragen(frm As frmStrafkosten, strTaetigkeit As String, strStunden As String, strMinuten As String, datTag As Date)
        frm.txtZeitverguetung_Beschreibung.Text = strTaetigkeit
        frm.txtZeitverguetung_Stunden.Text = strStunden
        frm.txtZeitverguetung_Minuten.Text = strMinuten
        frm.dtpZeitverguetung_Datum.Value = datTag
        Testumgebung.Aufrufen(frm, "cmdZeitverguetungHinzufügen_Click", Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub Vereinbarung_ersetzt_die_gesetzlichen_Gebuehren()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    GebuehrenTests.Knoten_klicken(frm, "Vergütungsvereinbarung")
                                    Assert.True(frm.frVerguetungsvereinbarung.Visible)
                                    Assert.Equal("Zeitnachweis", frm.hwZeitnachweis.Hinweistitel)
                                    ' Tätigkeitsliste aus System\taetigkeiten.txt
                                    Assert.Contains("Telefonat …", frm.txtZeitverguetung_Beschreibung.Items.Cast(Of String))
                                    frm.txtZeitverguetung_Stundensatz.Text = "250,00"
                                    ' Takt 15 Minuten: 50 Minuten werden zu 60
                                    frm.txtZeitverguetung_Takt.Text = "15"
                                    Testumgebung.Aufrufen(frm, "txtZeitverguetung_Takt_Leave", Nothing, EventArgs.Empty)
                                    Zeit_eintragen(frm, "Besprechung mit Mandant", "0", "50", New Date(2026, 3, 10))
                                    Assert.Contains("neben einer Vergütungsvereinbarung", Testumgebung.Meldungen.Last)
                                    Zeit_eintragen(frm, "Aktenstudium", "1", "30", New Date(2026, 3, 2))
                                    ' nach dem Datum sortiert
                                    Assert.Equal("Aktenstudium", frm.lvZeitverguetung.Items(0).Text)
                                    Assert.Equal("1:00", frm.lvZeitverguetung.Items(1).SubItems(1).Text)
                                    Assert.Equal("625,00", frm.txtZeitverguetung_Summe.Text)
                                    ' ändern und löschen
                                    frm.lvZeitverguetung.Items(1).Selected = True
                                    frm.txtZeitverguetung_Beschreibung.Text = "Besprechung mit Mandantin"
                                    frm.txtZeitverguetung_Stunden.Text = "2"
                                    frm.txtZeitverguetung_Minuten.Text = "0"
                                    Testumgebung.Aufrufen(frm, "cmdZeitverguetungAendern_Click", Nothing, EventArgs.Empty)
                                    Assert.Equal("875,00", frm.txtZeitverguetung_Summe.Text)
                                    frm.lvZeitverguetung.Items(0).Selected = True
                                    Testumgebung.Aufrufen(frm, "cmdZeitverguetungLoeschen_Click", Nothing, EventArgs.Empty)
                                    Assert.Equal("500,00", frm.txtZeitverguetung_Summe.Text)
                                    ' Pauschale und vereinbarte Auslagen (12 x 0,50 €)
                                    frm.txtPauschalverguetung_Betrag.Text = "300"
                                    Testumgebung.Aufrufen(frm, "txtPauschalverguetung_Betrag_LostFocus", Nothing, EventArgs.Empty)
                                    frm.txtVereinbarteAuslagen_Bezeichnung.Text = "Kopien"
                                    frm.txtVereinbarteAuslagen_Betrag.Text = "0,50"
                                    frm.txtVereinbarteAuslagen_Anzahl.Text = "12"
                                    Testumgebung.Aufrufen(frm, "cmdVereinbarteAuslagenHinzufuegen_Click", Nothing, EventArgs.Empty)
                                    Assert.Equal("6,00", frm.txtVereinbarteAuslagen_Gesamt.Text)
                                    ' Die Vereinbarung ersetzt die gesetzliche Gebühr: 500 + 300 + 6 € netto, dazu die Pauschale 7002 (20 €) und 19 %
                                    Assert.Equal("982,94 €", frm.txtSummeTotal.Text)
                                    ' ohne Auslagen nach dem RVG entfällt die Pauschale
                                    frm.chkWeitereAuslagenRVG.Checked = False
                                    Assert.Equal("959,14 €", frm.txtSummeTotal.Text)
                                    ' speichern und wieder öffnen
                                    Testumgebung.Speichern_und_wieder_oeffnen(frm, "vereinbarung.lsr")
                                    Assert.Equal(1, frm.lvZeitverguetung.Items.Count)
                                    Assert.Equal("959,14 €", frm.txtSummeTotal.Text)
                                    ' verwerfen
                                    Testumgebung.Antworten.Enqueue(DialogResult.Yes)
                                    Testumgebung.Aufrufen(frm, "cmdVerguetungsvereinbarung_Verwerfen_Click", Nothing, EventArgs.Empty)
                                    Assert.Equal(0, frm.lvZeitverguetung.Items.Count)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Taetigkeitsliste_bearbeiten_und_speichern()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Vergütungsvereinbarung")
                                    Testumgebung.Bedienen(Of frmTaetigkeiten)(Sub(f)
                                                                                  Dim lst = Testumgebung.Feld(Of ListBox)(f, "lstTaetigkeiten")
                                                                                  Dim txt = Testumgebung.Feld(Of TextBox)(f, "txtTaetigkeit")
                                                                                  txt.Text = "Haftprüfung"
                                                                                  Testumgebung.Feld(Of Button)(f, "btnHinzufuegen").PerformClick()
                                                                                  lst.SelectedIndex = 0
                                                                                  Testumgebung.Feld(Of Button)(f, "btnLoeschen").PerformClick()
                                                                                  Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                              End Sub)
                                    frm.cmdTaetigkeitenBearbeiten.PerformClick()
                                    Dim lstNeu = modZeitverguetung.Taetigkeiten_laden()
                                    Assert.Equal("Besprechung mit Mandant", lstNeu(0))
                                    Assert.Equal("Haftprüfung", lstNeu.Last)
                                    Assert.Equal(frm.txtZeitverguetung_Beschreibung.Items.Cast(Of String), lstNeu)
                                End Sub)
        Testumgebung.Daten_zuruecksetzen()
    End Sub
End Class
