''' <summary>
''' "Anrechnung …" auf eine Gebühr und der Hinweis "Jetzt anrechnen": Dialog frmAnrechnung, Zeilen im Hauptfenster, Regeln aus anrechnung.txt
''' </summary>
Public Class AnrechnungTests

    ''' <summary>
    ''' Öffnet wie der Anwender "Anrechnung" für die markierte Gebühr, erfasst (intIndex -1) oder bearbeitet eine Anrechnung und bestätigt.
    ''' </summary>
    Private Shared Sub Anrechnung_bedienen(frm As frmStrafkosten, intIndex As Integer, a As Action(Of frmAnrechnung))
        Testumgebung.Bedienen(Of frmPosition)(Sub(p)
                                                  Testumgebung.Bedienen(Of frmAnrechnung)(Sub(f)
                                                                                              a(f)
                                                                                              Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                                          End Sub)
                                                  If intIndex < 0 Then
                                                      Testumgebung.Feld(Of Button)(p, "btnAnrechnungNeu").PerformClick()
                                                  Else
                                                      Testumgebung.Feld(Of ListBox)(p, "lstAnrechnung").SelectedIndex = intIndex
                                                      Testumgebung.Feld(Of Button)(p, "btnAnrechnungBearbeiten").PerformClick()
                                                  End If
                                                  Testumgebung.Feld(Of Button)(p, "btnOK").PerformClick()
                                              End Sub)
        frm.ts_Rechnung_Anrechnung.PerformClick()
    End Sub

    <Fact>
    Public Sub Geschaeftsgebuehr_aus_anderer_Angelegenheit_anrechnen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    ' Angelegenheit I: Geschäftsgebühr 1,3 aus 8.000 €
                                    GebuehrenTests.Knoten_klicken(frm, "Außergerichtliche Tätigkeit - Teil 2")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 2300 Geschäftsgebühr", "8000")
                                    ' Angelegenheit II: Verfahrensgebühr 1,3 aus 8.000 € = 692,90 €
                                    frm.tabAngelegenheiten.SelectedTab = frm.tpAngelegenheitNeu
                                    Application.DoEvents()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "8000")
                                    Assert.Equal("692,90 €", frm.PosBetrag(0))
                                    GebuehrenTests.Markieren(frm, 0)
                                    ' die Gebühr der Angelegenheit I als Quelle: 1,3 aus 8.000 € zur Hälfte = 0,65
                                    Anrechnung_bedienen(frm, -1, Sub(f)
                                                                     Dim cbo = Testumgebung.Feld(Of ComboBox)(f, "cboQuelle")
                                                                     Assert.StartsWith("Angelegenheit I", CStr(cbo.Items(1)))
                                                                     cbo.SelectedIndex = 1
                                                                 End Sub)
                                    Assert.Equal("abzgl. Geschäftsgebühr Nr. 2300 VV (1,3 aus 8.000,00 €, aus Angelegenheit I) zur Hälfte, gem. Vorb. 3 Abs. 4 VV", frm(1))
                                    Assert.Equal("-346,45 €", frm.PosBetrag(1))
                                    ' bearbeiten: eigene Eingabe 2,0 – die Hälfte ist 1,0, höchstens 0,75 aus 8.000 €
                                    GebuehrenTests.Markieren(frm, 0)
                                    Anrechnung_bedienen(frm, 0, Sub(f)
                                                                    Testumgebung.Feld(Of ComboBox)(f, "cboQuelle").SelectedIndex = 0
                                                                    Testumgebung.Feld(Of TextBox)(f, "txtSatz").Text = "2,0"
                                                                End Sub)
                                    Assert.Equal("abzgl. Geschäftsgebühr Nr. 2300 VV (2,0 aus 8.000,00 €) zur Hälfte, höchstens 0,75, gem. Vorb. 3 Abs. 4 VV", frm(1))
                                    Assert.Equal("-399,75 €", frm.PosBetrag(1))
                                    ' speichern und wieder öffnen
                                    Testumgebung.Speichern_und_wieder_oeffnen(frm, "anrechnung.lsr")
                                    frm.tabAngelegenheiten.SelectedIndex = 1
                                    Application.DoEvents()
                                    Assert.Equal("-399,75 €", frm.PosBetrag(1))
                                    ' die Anrechnungszeile löschen
                                    GebuehrenTests.Markieren(frm, 1)
                                    frm.ts_Rechnung_loeschen.PerformClick()
                                    Assert.Equal(1, frm.dgvGebuehren.Rows.Cast(Of DataGridViewRow).Count(Function(r) CStr(r.Cells(1).Value) <> ""))
                                    Assert.Equal("692,90 €", frm.PosBetrag(0))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Hinweis_rechnet_Geschaeftsgebuehr_jetzt_an()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    ' Angelegenheit I: Geschäftsgebühr 1,0 aus 6.000 € = 414,00 €
                                    GebuehrenTests.Knoten_klicken(frm, "Außergerichtliche Tätigkeit - Teil 2")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 2300 Geschäftsgebühr", "6000", "1,0")
                                    frm.tabAngelegenheiten.SelectedTab = frm.tpAngelegenheitNeu
                                    Application.DoEvents()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "6000")
                                    Dim z = frm.pnlHinweise.Zeilen.Single(Function(x) x.Volltext.Contains("aus Angelegenheit I anrechnen"))
                                    ' der Anwender klickt den Link "Jetzt anrechnen" und bestätigt den Vorschlag
                                    Testumgebung.Bedienen(Of frmAnrechnung)(Sub(f) Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick())
                                    frm.pnlHinweise.Refresh()
                                    Dim rc As Rectangle = z.Links.Single(Function(l) l.Value = "jetzt").Key
                                    Testumgebung.Aufrufen(frm.pnlHinweise, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, rc.X + 2, rc.Y + rc.Height \ 2, 0))
                                    Assert.StartsWith("abzgl. Geschäftsgebühr Nr. 2300 VV (1,0 aus 6.000,00 €, aus Angelegenheit I) zur Hälfte", frm(1))
                                    Assert.Equal("-207,00 €", frm.PosBetrag(1))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Rahmengebuehr_anrechnen_hoechstens_bis_zur_Gebuehr()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    GebuehrenTests.Markieren(frm, 0)
                                    ' Grundgebühr 5100 der Bußgeldsache: 300 € übersteigen die Mittelgebühr von 240 € (§ 15a Abs. 1 RVG)
                                    Anrechnung_bedienen(frm, -1, Sub(f)
                                                                     Dim cbo = Testumgebung.Feld(Of ComboBox)(f, "cboRegel")
                                                                     cbo.SelectedIndex = cbo.Items.Cast(Of String).ToList.FindIndex(Function(s) s.Contains("5100"))
                                                                     Testumgebung.Feld(Of TextBox)(f, "txtBetrag").Text = "300"
                                                                     Assert.Contains("auf die Gebühr begrenzt", Testumgebung.Feld(Of Label)(f, "lblErgebnis").Text)
                                                                 End Sub)
                                    Assert.Equal("abzgl. Grundgebühr Nr. 5100 VV (300,00 €), gem. Anm. Abs. 2 zu Nr. 4100 VV", frm(1))
                                    Assert.Equal("-240,00 €", frm.PosBetrag(1))
                                End Sub)
    End Sub
    <Fact>
    Public Sub Zwei_Anrechnungen_nach_Satz_werden_nach_15a_Abs_2_abgeglichen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "8000")
                                    ' 1,3 aus 5.000 € und 1,5 aus 3.000 €, je zur Hälfte: 230,43 € + 176,63 €
                                    For Each t In {Tuple.Create("1,3", "5000"), Tuple.Create("1,5", "3000")}
                                        GebuehrenTests.Markieren(frm, 0)
                                        Anrechnung_bedienen(frm, -1, Sub(f)
                                                                         Testumgebung.Feld(Of TextBox)(f, "txtSatz").Text = t.Item1
                                                                         Testumgebung.Feld(Of TextBox)(f, "txtWert").Text = t.Item2
                                                                     End Sub)
                                    Next
                                    Assert.Equal("-230,43 €", frm.PosBetrag(1))
                                    Assert.Equal("-176,63 €", frm.PosBetrag(2))
                                    ' höchstens 0,75 aus 8.000 € = 399,75 €
                                    Assert.Equal("gem. § 15a Abs. 2 RVG nicht mehr als 0,75 aus 8.000,00 € mit 399,75 €, damit Minderung der Anrechnung um 7,31 €", frm(3))
                                    Assert.Equal("7,31 €", frm.PosBetrag(3))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Dialog_uebergibt_feste_Gebuehr_Beratung_Gesamtanrechnung_und_freie_Eingabe()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Dim lstRegeln As New List(Of clsAnrechnungsregel) From {
                                        New clsAnrechnungsregel With {.Quelle = "2503", .Bezeichnung = "Geschäftsgebühr", .Art = Anrechnungsart.Fest, .Anteil = 0.5D, .AnteilText = "0,5", .Hoechstbetrag = 30D, .Fundstelle = "Anm. Abs. 2 zu Nr. 2503 VV"},
                                        New clsAnrechnungsregel With {.Quelle = "§ 34", .Bezeichnung = "Beratung", .Art = Anrechnungsart.Beratung, .Fundstelle = "§ 34 Abs. 2 RVG"},
                                        New clsAnrechnungsregel With {.Quelle = "4302", .GesamtTeil = 4, .Bezeichnung = "Einzeltätigkeit", .Art = Anrechnungsart.Fest, .Fundstelle = "Vorb. 4.3 Abs. 4 VV"}}
                                    Dim dicSummen As New Dictionary(Of Integer, Decimal) From {{4, 500D}}
                                    Dim lstBetraege As New List(Of Decimal)
                                    Dim lstTexte As New List(Of String)
                                    Using dlg As New frmAnrechnung("VV 3100 Verfahrensgebühr", 600D, 8000D, lstRegeln, 2025, frm.Systemordner(), dicSummen, Nothing, 100D, Nothing)
                                        Testumgebung.Bedienen(Of frmAnrechnung)(Sub(f)
                                                                                    Dim cbo = Testumgebung.Feld(Of ComboBox)(f, "cboRegel")
                                                                                    Dim txtBetrag = Testumgebung.Feld(Of TextBox)(f, "txtBetrag")
                                                                                    ' feste Gebühr zur Hälfte, höchstens 30 €
                                                                                    txtBetrag.Text = "85"
                                                                                    lstBetraege.Add(f.Ergebnis.Betrag) : lstTexte.Add(f.Ergebnis.Text)
                                                                                    ' Beratung anteilig nach dem gemeinsamen Wert: 300 € x 2.000 / 8.000
                                                                                    cbo.SelectedIndex = 1
                                                                                    txtBetrag.Text = "300"
                                                                                    Testumgebung.Feld(Of TextBox)(f, "txtBeratungWert").Text = "8000"
                                                                                    Testumgebung.Feld(Of TextBox)(f, "txtGemeinsamerWert").Text = "2000"
                                                                                    lstBetraege.Add(f.Ergebnis.Betrag) : lstTexte.Add(f.Ergebnis.Text)
                                                                                    ' Gesamtanrechnung auf die Summe des Teils 4 abzüglich anderer Anrechnungen: 500 - 100
                                                                                    cbo.SelectedIndex = 2
                                                                                    txtBetrag.Text = "450"
                                                                                    lstBetraege.Add(f.Ergebnis.Betrag) : lstTexte.Add(f.Ergebnis.Text)
                                                                                    ' freie Eingabe ohne Regel: nur mit Text
                                                                                    cbo.SelectedIndex = 3
                                                                                    txtBetrag.Text = "50"
                                                                                    Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                                    Testumgebung.Feld(Of TextBox)(f, "txtText").Text = "Vorschuss"
                                                                                    Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                                End Sub)
                                        Assert.Equal(DialogResult.OK, dlg.ShowDialog(frm))
                                        Assert.Equal({30D, 75D, 400D}, lstBetraege)
                                        Assert.Contains("höchstens 30,00 €", lstTexte(0))
                                        Assert.Contains("anteilig für 2.000,00 €", lstTexte(1))
                                        Assert.Contains("(= 400,00 €)", lstTexte(2))
                                        Assert.Contains("vervollständigen", Testumgebung.Meldungen.Last)
                                        Assert.Equal("abzgl. Vorschuss", dlg.Ergebnis.Text)
                                        Assert.Equal(50D, dlg.Ergebnis.Betrag)
                                    End Using
                                End Sub)
    End Sub
End Class
