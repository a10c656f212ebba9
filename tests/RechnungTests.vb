''' <summary>
''' Position, Erhöhung 1008, Auslagen, Vorschüsse, Vergütungsart, RVG-Version, Umsatzsteuer und  _
''' mehrere Angelegenheiten im Hauptfenster ("RVG-Version wechseln", Reiter der Angelegenheiten)
''' </summary>
Public Class RechnungTests

    <Fact>
    Public Sub Position_bearbeiten_aendert_den_Wert()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "5000")
                                    Testumgebung.Bedienen(Of frmPosition)(Sub(f)
                                                                              Testumgebung.Feld(Of TextBox)(f, "txtWert").Text = "10.000,00"
                                                                              Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                          End Sub)
                                    GebuehrenTests.Markieren(frm, 0)
                                    frm.cmsPosition.PerformClick()
                                    Assert.Equal("VV 3100 Verfahrensgebühr (Satz 1,3 aus 10.000,00 €)", frm(0))
                                    Assert.Equal("847,60 €", frm.PosBetrag(0))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Mehrere_Auftraggeber_erhoehen_nach_1008()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "5000")
                                    GebuehrenTests.Auftraggeber_erhoehen(frm, 0)
                                    Assert.Equal(2, frm.dgvGebuehren.Rows.Count)
                                    Assert.StartsWith("VV 1008 Erhöhung mehrere Auftraggeber", frm(1))
                                    ' 0,3 aus 5.000 € (354,50 €)
                                    Assert.Equal("106,35 €", frm.PosBetrag(1))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Auslagen_Fahrtkosten_und_Pauschale()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    GebuehrenTests.Knoten_klicken(frm, "7 Auslagen - Anrechnungen")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 7003-7006 Fahrtkosten, Tage- und Abwesenheitsgeld, sonstige Auslagen")
                                    Assert.True(frm.fr7003_7006.Visible)
                                    frm.txt7003_km.Text = "99,2"
                                    ' im Feld bleibt die Eingabe stehen; beim Verlassen zählen angefangene Kilometer voll: 100 km zu 0,42 €
                                    Assert.Equal("99,2", frm.txt7003_km.Text)
                                    frm.txtReisebeschreibung.Focus()
                                    Assert.Equal("42,00", frm.txt7003_Betrag.Text)
                                    ' 240 € + 20 € (Nr. 7002) + 42 € = 302 €, dazu 19 % Umsatzsteuer
                                    Assert.Equal("359,38 €", frm.txtSummeTotal.Text)
                                    ' 4,5 Stunden Abwesenheit liegen über 4 Stunden: 50 € statt 30 €
                                    frm.txtReisebeschreibung.Text = "Hauptverhandlung"
                                    frm.txtAbwesenheit.Text = "4,5"
                                    frm.cmdHinzufuegen.PerformClick()
                                    Assert.Equal("50,00", frm.lvReisekosten.Items(0).SubItems(3).Text)
                                    Dim strSumme As String = frm.txtSummeTotal.Text
                                    ' Dokumentenpauschale für eine Datei; "Verwerfen" nimmt sie aus der Summe wieder heraus
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 7000 - Nr.2 Dokumentenpauschale (elektronische Dateien)")
                                    frm.txt7000_2.Text = "1"
                                    Testumgebung.Aufrufen(frm, "txt7000_2_Leave", frm.txt7000_2, EventArgs.Empty)
                                    Assert.NotEqual(strSumme, frm.txtSummeTotal.Text)
                                    frm.cmdDateiversendungverwerfen.PerformClick()
                                    Assert.Equal(strSumme, frm.txtSummeTotal.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Vorschuss_erfassen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    GebuehrenTests.Knoten_klicken(frm, "Vorschüsse")
                                    Assert.True(frm.frVorschuesse.Visible)
                                    frm.optVorschuss_Verguetung.Checked = True
                                    frm.txtVorschuss_Betrag.Text = "119,00"
                                    frm.txtVorschuss_Satz.Text = "19"
                                    frm.txtVorschuss_Nummer.Text = "12/25"
                                    Testumgebung.Aufrufen(frm, "cmdVorschussHinzufuegen_Click", frm.cmdVorschussHinzufuegen, EventArgs.Empty)
                                    Assert.Equal(1, frm.lvVorschuss.Items.Count)
                                    Assert.Equal("119,00", frm.txtVorschuss_Summe.Text)
                                    Assert.Contains("119,00", frm.lblSummeTotal.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub RVG_Version_und_Umsatzsteuersatz_wechseln()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    frm.ToolStripMenuItemRVG2021.PerformClick()
                                    Assert.Equal(2021, modVariablen.intRVG)
                                    Assert.Equal(0, frm.dgvGebuehren.Rows.Count)
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    Assert.Equal("VV 4100 Grundgebühr (44 € - 396 €)", frm(0))
                                    Assert.Equal("220,00 €", frm.PosBetrag(0))
                                    frm.ToolStripMenuItemUSt16.PerformClick()
                                    ' 220 € + 20 € Pauschale, dazu 16 % Umsatzsteuer
                                    Assert.Equal("278,40 €", frm.txtSummeTotal.Text)
                                    frm.ToolStripMenuItemUSt19.PerformClick()
                                    frm.ToolStripMenuItemRVG2025.PerformClick()
                                    Assert.Equal(2025, modVariablen.intRVG)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Weitere_Angelegenheit_anlegen_und_entfernen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    frm.tabAngelegenheiten.SelectedTab = frm.tpAngelegenheitNeu
                                    Application.DoEvents()
                                    Assert.Equal(3, frm.tabAngelegenheiten.TabCount)
                                    Assert.Equal(0, frm.dgvGebuehren.Rows.Count)
                                    GebuehrenTests.Knoten_klicken(frm, "Vorbereitendes Verfahren")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4104 Verfahrensgebühr (Ermittl.-Verf.)")
                                    frm.tabAngelegenheiten.SelectedIndex = 0
                                    Application.DoEvents()
                                    Assert.StartsWith("VV 4100", frm(0))
                                    GetType(frmStrafkosten).GetField("intReiterKontext", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, 1)
                                    frm.cmsAngelegenheitEntfernen.PerformClick()
                                    Assert.Equal(2, frm.tabAngelegenheiten.TabCount)
                                    Assert.StartsWith("VV 4100", frm(0))
                                End Sub)
    End Sub
End Class
