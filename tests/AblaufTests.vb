Imports System.IO

''' <summary>
''' Begründung, Rechnungsart und -nummer, Hinweise und Einsteiger-Karten, Zwischenablage,  _
''' Startliste ("Beim Programmstart öffnen"), Kopieren, Einfügen und "Beenden"
''' </summary>
Public Class AblaufTests

    <Fact>
    Public Sub Vorschussrechnung_mit_automatischer_Nummer()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    frm.optRNmanuell.Checked = True
                                    Assert.False(frm.txtRNautomatisch.Visible)
                                    frm.optVorschussrechnung.Checked = True
                                    Testumgebung.Aufrufen(frm, "optVorschussrechnung_Click", frm.optVorschussrechnung, EventArgs.Empty)
                                    Assert.True(frm.optRNautomatisch.Checked)
                                    ' Rechnungsnummer.dat hält die zuletzt vergebene Nummer (im Datensatz 0).
                                    Dim intLetzte = CInt(File.ReadAllText(strStrafkostenAllgemeinPfad & "Rechnungsnummer.dat").Trim)
                                    Assert.Equal(Format(intLetzte + 1, "0000") & "/" & Format(Today, "yy"), frm.txtRNautomatisch.Text)
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    Assert.StartsWith("Für meine Tätigkeiten erlaube ich mir den folgenden Vorschuss", modTextbausteine.Baustein(frm.Rechnungsart_Kennung()))
                                    frm.opt464bStPO.Checked = True
                                    Assert.Equal("464bStPOBaustein", frm.Rechnungsart_Kennung())
                                    Assert.True(frm.frVorsteuerabzug.Enabled, frm.lblVorsteuerZeile.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Hinweis_auf_Anrechnung_und_Einsteiger_Karten()
        Testumgebung.Ausfuehren(Sub()
                                    ' wie ein neuer Anwender, auch wenn frühere Durchgänge den Modus beendet haben
                                    Einsteiger.An = False
                                    Einsteiger.An = True
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    ' eine Gebührenliste, keine Auslagenansicht eines früheren Tests
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    ' wie nach dem Einschalten in den Einstellungen
                                    frm.Einsteiger_neu_einlesen()
                                    Assert.True(frm.karteSchritt1.Visible)
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    Assert.False(frm.karteSchritt1.Visible)
                                    Assert.True(frm.karteSchritt2.Visible)
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "5000")
                                    Assert.True(frm.pnlHinweise.Visible)
                                    Assert.Contains(frm.pnlHinweise.Zeilen, Function(z) z.Volltext.Contains("Anrechnung möglich") AndAlso z.Volltext.Contains("VV 2300"))
                                    Testumgebung.Antworten.Enqueue(DialogResult.Yes)
                                    frm.karteSchritt3.Visible = True
                                    Testumgebung.Aufrufen(frm, "Einsteigerkarte_Beenden", frm.karteSchritt3, EventArgs.Empty)
                                    Assert.False(frm.karteSchritt3.Visible OrElse frm.karteSchritt2.Visible OrElse frm.karteSchritt1.Visible)
                                    Assert.False(Einsteiger.An)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Kopieren_und_Einfuegen_in_der_Begruendung_der_Auslagen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "7 Auslagen - Anrechnungen")
                                    GebuehrenTests.Gebuehr_klicken(frm, "Begründung der Auslagen")
                                    frm.txtBegruendungAuslagen.Text = "Fahrt zur JVA"
                                    frm.Activate()
                                    frm.txtBegruendungAuslagen.Focus()
                                    frm.txtBegruendungAuslagen.SelectAll()
                                    Application.DoEvents()
                                    ' Leere Zwischenablage: Einfügen tut nichts
                                    Clipboard.Clear()
                                    frm.ToolStripMenuItemEinfügen.PerformClick()
                                    Assert.Equal("Fahrt zur JVA", frm.txtBegruendungAuslagen.Text)
                                    frm.ToolStripMenuItemKopieren.PerformClick()
                                    Assert.Equal("Fahrt zur JVA", Clipboard.GetText())
                                    frm.txtBegruendungAuslagen.Select(frm.txtBegruendungAuslagen.TextLength, 0)
                                    frm.ToolStripMenuItemEinfügen.PerformClick()
                                    Assert.Equal("Fahrt zur JVAFahrt zur JVA", frm.txtBegruendungAuslagen.Text)
                                    frm.txtBegruendungAuslagen.Select(0, 13)
                                    frm.ToolStripMenuItemAusschneiden.PerformClick()
                                    Assert.Equal("Fahrt zur JVA", frm.txtBegruendungAuslagen.Text)
                                    ' In einem Feld, das kein Textfeld ist, tun Einfügen und Ausschneiden nichts.
                                    GebuehrenTests.Knoten_klicken(frm, "Vergütungsvereinbarung")
                                    frm.txtZeitverguetung_Beschreibung.Text = "Aktenstudium"
                                    frm.txtZeitverguetung_Beschreibung.Focus()
                                    Application.DoEvents()
                                    frm.ToolStripMenuItemEinfügen.PerformClick()
                                    frm.ToolStripMenuItemAusschneiden.PerformClick()
                                    Assert.Equal("Aktenstudium", frm.txtZeitverguetung_Beschreibung.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Startliste_wird_beim_Beenden_gespeichert_und_beim_Start_geoeffnet()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Vorbereitendes Verfahren")
                                    Dim nd As TreeNode = frm.tvTreeView.Nodes.Find("Vorbereitendes Verfahren", True).Single
                                    Testumgebung.Aufrufen(frm, "tvTreeView_NodeMouseClick", frm.tvTreeView, New TreeNodeMouseClickEventArgs(nd, MouseButtons.Right, 1, 10, 10))
                                    Testumgebung.Feld(Of ToolStripMenuItem)(frm, "tsmiStartknoten").PerformClick()
                                    Testumgebung.Feld(Of ContextMenuStrip)(frm, "cmsBaum").Close()
                                    frm.ToolStripMenuItemBeenden.PerformClick()
                                    Assert.True(frm.IsDisposed)
                                    Dim strIni As String = File.ReadAllText(Path.Combine(Testumgebung.Dokumente, "QuanoBexData", "Lokal", "LAW_RVGpremium.ini"))
                                    Assert.Contains("Startknoten=4 Strafsachen|Gebühren des Verteidigers|Vorbereitendes Verfahren", strIni)
                                    Dim frm2 = Testumgebung.Hauptfenster_oeffnen()
                                    Assert.Equal("Vorbereitendes Verfahren", frm2.tvTreeView.SelectedNode.Name)
                                    Assert.Equal("VV 4104 Verfahrensgebühr (Ermittl.-Verf.)", frm2.lvAuswahl2.Items(0).Text)
                                    Testumgebung.Aufrufen(frm2, "tsmiStartknotenStandard_Click", Nothing, EventArgs.Empty)
                                End Sub)
    End Sub
    <Fact>
    Public Sub Verfahrensdaten_der_Strafsache()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Assert.Equal("Partei", frm.lblPartei1.Text)
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    ' Eine Gebühr aus Teil 4 macht die Rechnung zur Strafsache.
                                    Assert.Equal("gegen", frm.lblPartei1.Text)
                                    Assert.Equal("wegen", frm.lblPartei2.Text)
                                    frm.txtKaeufer_Name.Text = "Muster"
                                    frm.txtKaeufer_Strasse.Text = "Hauptstraße 1"
                                    frm.txtKaeufer_PLZ.Text = "12345"
                                    frm.txtKaeufer_Ort.Text = "Musterstadt"
                                    Assert.Equal("Musterstadt", modVariablen.strKaeuferOrt)
                                    Testumgebung.Aufrufen(frm, "cmdFaellig_plus14_Click", frm.cmdFaellig_plus14, EventArgs.Empty)
                                    Assert.Equal(Today.AddDays(14), frm.dtpFaelligkeit.Value.Date)
                                End Sub)
    End Sub
End Class
