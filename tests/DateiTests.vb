Imports System.IO

''' <summary>
''' Rechnungsdateien: neue Rechnung, Speichern und Öffnen einer .lsr mit allen Blöcken ("Neu", "Öffnen", "Speichern")
''' </summary>
Public Class DateiTests

    Private Shared Function Rechnung_mit_zwei_Angelegenheiten() As frmStrafkosten
        Dim frm = Testumgebung.Hauptfenster_oeffnen()
        frm.txtGeschaeftszeichen.Text = "123/26"
        frm.txtKaeufer_Name.Text = "Muster"
        frm.txtKaeufer_Vorname.Text = "Anna"
        frm.txtKaeufer_Ort.Text = "Musterstadt"
        frm.optRNmanuell.Checked = True
        frm.txtRNmanuell.Text = "12/26"
        GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
        GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
        GebuehrenTests.Knoten_klicken(frm, "Vorbereitendes Verfahren")
        GebuehrenTests.Gebuehr_klicken(frm, "VV 4104 Verfahrensgebühr (Ermittl.-Verf.)")
        GebuehrenTests.Markieren(frm, 1)
        frm.ts_Rechnung_Erhoehen.PerformClick()
        GebuehrenTests.Knoten_klicken(frm, "7 Auslagen - Anrechnungen")
        GebuehrenTests.Gebuehr_klicken(frm, "VV 7003-7006 Fahrtkosten, Tage- und Abwesenheitsgeld, sonstige Auslagen")
        frm.txt7003_km.Text = "100"
        frm.tabAngelegenheiten.SelectedTab = frm.tpAngelegenheitNeu
        Application.DoEvents()
        GebuehrenTests.Knoten_klicken(frm, "Gerichtliches Verfahren")
        GebuehrenTests.Gebuehr_klicken(frm, "VV 4106 Verfahrensgebühr erster Rechtszug Amtsgericht")
        Return frm
    End Function

    <Fact>
    Public Sub Neue_Rechnung_leert_alles()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Rechnung_mit_zwei_Angelegenheiten()
                                    frm.ToolStripButtonNeu.PerformClick()
                                    Assert.Equal(0, frm.dgvGebuehren.Rows.Count)
                                    Assert.Equal(2, frm.tabAngelegenheiten.TabCount)
                                    Assert.Equal("", frm.txtGeschaeftszeichen.Text)
                                    Assert.Equal("0,00 €", frm.txtSummeTotal.Text)
                                    Assert.EndsWith("neue Rechnung", frm.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Speichern_und_Oeffnen_gibt_jeden_Block_wieder()
        Dim strOrdner As String = Path.Combine(Testumgebung.Dokumente, "Rechnungen")
        Directory.CreateDirectory(strOrdner)
        Dim strDatei1 As String = Path.Combine(strOrdner, "eins.lsr")
        Dim strDatei2 As String = Path.Combine(strOrdner, "zwei.lsr")
        Dim strVorschlag As String = ""
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Rechnung_mit_zwei_Angelegenheiten()
                                    Testumgebung.Datei_waehlen(strDatei1, Sub(s) strVorschlag = s)
                                    frm.ToolStripMenuItemSpeichernUnter.PerformClick()
                                    Assert.Equal("Muster_Anna_12_26.lsr", strVorschlag)
                                    Assert.True(File.Exists(strDatei1))

                                    frm.ToolStripButtonNeu.PerformClick()
                                    Testumgebung.Datei_waehlen(strDatei1)
                                    frm.ToolStripButtonOeffnen.PerformClick()
                                    Assert.Equal(3, frm.tabAngelegenheiten.TabCount)
                                    Assert.Equal("123/26", frm.txtGeschaeftszeichen.Text)
                                    ' erste Angelegenheit: 240 € + 208 € + 20 € (7002) + 42 € (100 km), dazu 19 %
                                    Assert.Equal("208,00 €", frm.PosBetrag(1))
                                    Assert.Equal("100", frm.txt7003_km.Text)
                                    Assert.Equal("606,90 €", frm.txtSummeTotal.Text)
                                    frm.tabAngelegenheiten.SelectedIndex = 1
                                    Application.DoEvents()
                                    Assert.Equal("259,42 €", frm.txtSummeTotal.Text)

                                    Testumgebung.Datei_waehlen(strDatei2)
                                    frm.ToolStripMenuItemSpeichernUnter.PerformClick()
                                End Sub)
        Assert.Equal(File.ReadAllText(strDatei1), File.ReadAllText(strDatei2))
    End Sub

    <Fact>
    Public Sub Musterrechnung_speichern_oeffnen_und_Werte_einsetzen()
        Dim strMuster As String = Path.Combine(Testumgebung.Dokumente, "Muster Zivil.lsv")
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "5000")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 3104 Terminsgebühr")
                                    Testumgebung.Datei_waehlen(strMuster)
                                    frm.ToolStripMenuItemMusterSpeichern.PerformClick()
                                    Assert.True(File.Exists(strMuster))

                                    frm.ToolStripButtonNeu.PerformClick()
                                    Testumgebung.Datei_waehlen(strMuster)
                                    Testumgebung.Bedienen(Of frmMusterwert)(Sub(f)
                                                                                Testumgebung.Feld(Of TextBox)(f, "txtHaupt").Text = "8.000,00"
                                                                                Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                            End Sub)
                                    frm.ToolStripMenuItemMusterOeffnen.PerformClick()
                                    ' 2025: 8.000 € ergeben 533,00 €
                                    Assert.Equal("VV 3100 Verfahrensgebühr (Satz 1,3 aus 8.000,00 €)", frm(0))
                                    Assert.Equal("692,90 €", frm.PosBetrag(0))
                                    Assert.Equal("639,60 €", frm.PosBetrag(1))
                                    Assert.EndsWith("Musterrechnung Muster Zivil", frm.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Briefkopfliste_nach_Textverarbeitung()
        Dim strVorlagen As String = Path.Combine(Testumgebung.Dokumente, "QuanoBexData", "bdVorlagen")
        Directory.CreateDirectory(strVorlagen)
        For Each strName As String In {"Rechnungsvorlage.dotx", "Kanzlei Zweigstelle.dotx", "Rechnungsvorlage.ott", "Notiz.txt"}
            File.WriteAllText(Path.Combine(strVorlagen, strName), "")
        Next
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Testumgebung.Aufrufen(frm, "ToolStripComboBoxVorlageAendern_Click", Nothing, EventArgs.Empty)
                                    Assert.Equal({"Kanzlei Zweigstelle.dotx", "Rechnungsvorlage.dotx"}, frm.ToolStripComboBoxVorlageAendern.Items.Cast(Of String).ToArray)
                                    frm.ToolStripComboBoxVorlageAendern.SelectedIndex = 0
                                    Assert.Equal("Kanzlei Zweigstelle.dotx", modVariablen.strVorlage)
                                    modVariablen.strAuswahlTextverarbeitung = "oo"
                                    frm.loadVorlagen()
                                    Assert.Equal({"Rechnungsvorlage.ott"}, frm.ToolStripComboBoxVorlageAendern.Items.Cast(Of String).ToArray)
                                    Assert.Equal("Rechnungsvorlage.ott", modVariablen.strVorlage)
                                End Sub)
        Testumgebung.Daten_zuruecksetzen()
    End Sub
End Class
