''' <summary>
''' Prozesskostenhilfe: PKH-Vergütung nach § 49 RVG neben der Regelvergütung nach § 13 RVG (Vergütungsart "PKH", "Antrag auf Festsetzung der PKH-Vergütung")
''' </summary>
Public Class PKHTests

    Friend Shared Sub PKH_waehlen(frm As frmStrafkosten)
        frm.optPKH.Checked = True
        Testumgebung.Aufrufen(frm, "optPKH_Click", frm.optPKH, EventArgs.Empty)
    End Sub

    ''' <summary>Pflichtverteidigung mit Grundgebühr und Verfahrensgebühr im Ermittlungsverfahren</summary>
    Friend Shared Sub Pflichtverteidiger_mit_4100_und_4104(frm As frmStrafkosten)
        frm.optPflichtverteidiger.Checked = True
        Testumgebung.Aufrufen(frm, "optPflichtverteidiger_Click", frm.optPflichtverteidiger, EventArgs.Empty)
        GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
        GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
        GebuehrenTests.Knoten_klicken(frm, "Vorbereitendes Verfahren")
        GebuehrenTests.Gebuehr_klicken(frm, "VV 4104 Verfahrensgebühr (Ermittl.-Verf.)")
    End Sub

    Friend Shared Sub Wahlanwalt_waehlen(frm As frmStrafkosten)
        frm.optWahlanwalt.Checked = True
        Testumgebung.Aufrufen(frm, "optWahlanwalt_Click", frm.optWahlanwalt, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub PKH_zeigt_Regelverguetung_und_Unterschied()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "5000")
                                    PKH_waehlen(frm)
                                    ' § 49 RVG (2025): 5.000 € ergeben 310,00 €, § 13 RVG 354,50 €
                                    Assert.Equal("403,00 €", frm.PosBetrag(0))
                                    Assert.True(frm.dgvGebuehren.Columns("colRegel").Visible)
                                    Assert.Equal("460,85 €", frm.dgvGebuehren.Rows(0).Cells("colRegel").Value)
                                    Assert.True(frm.lblRegelverguetung.Visible)
                                    ' mit Pauschale 7002: 423,00 € gegen 480,85 €
                                    Assert.Contains("PKH-Vergütung (§ 49 RVG) 423,00 €", frm.lblRegelverguetung.Text)
                                    Assert.Contains("Regelvergütung (§§ 13, 50 RVG) 480,85 €", frm.lblRegelverguetung.Text)
                                    Assert.Contains("Unterschied (mögliche weitere Vergütung nach § 50 RVG): 57,85 €", frm.lblRegelverguetung.Text)
                                    ' Gebühren aus Teil 2 VV sind bei PKH ausgeschlossen.
                                    GebuehrenTests.Knoten_klicken(frm, "Außergerichtliche Tätigkeit - Teil 2")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 2300 Geschäftsgebühr")
                                    Assert.Equal(1, frm.dgvGebuehren.Rows.Count)
                                    Assert.Contains("Prozesskostenhilfe nicht abgerechnet werden", Testumgebung.Meldungen.Last)
                                    Wahlanwalt_waehlen(frm)
                                    Assert.Equal("460,85 €", frm.PosBetrag(0))
                                    Assert.False(frm.lblRegelverguetung.Visible)
                                End Sub)
    End Sub

    <Theory>
    <InlineData(4000, 1.0, 295, 295)>
    <InlineData(4001, 1.0, 310, 354.5)>
    <InlineData(60000, 1.3, 916.5, 1893.45)>
    Public Sub Regelverguetung_gegen_Tabelle_49_an_den_Schwellen(dblWert As Double, dblSatz As Double, dblBetrag49 As Double, dblRegel As Double)
        Dim objTabelle = clsGebuehrentabelle.Laden(clsGebuehrentabelle.Pfad(Testumgebung.Systemdatei(""), 2025))
        Dim z As New clsRegelzeile With {.Art = Regelzeilenart.Gebuehr, .VVNummer = "3100", .Satz = CDec(dblSatz), .Wert = CDec(dblWert),
                                         .Betrag = modGebuehrenrecht.Wertgebuehr(objTabelle, 2025, CDec(dblWert), CDec(dblSatz), 3, Verguetungsart.PKH, False)}
        Dim lst As New List(Of clsRegelzeile) From {z}
        modRegelverguetung.Regelverguetung_berechnen(lst, objTabelle, 2025)
        Assert.Equal(CDec(dblBetrag49), z.Betrag)
        Assert.Equal(CDec(dblRegel), z.Regelbetrag)
        Assert.Equal(CDec(dblRegel), modRegelverguetung.Summe(lst, True))
        Assert.Equal(CDec(dblBetrag49), modRegelverguetung.Summe(lst, False))
    End Sub


    Private Shared Function Kostenzeilen(frm As frmStrafkosten) As List(Of String)
        Dim lst = CType(GetType(modPKHAntrag).GetMethod("Kostenzeilen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {frm}), IEnumerable)
        Dim lstText As New List(Of String)
        For Each a In lst
            ' Der bedingte Trennstrich (Word: Zeichen 31) gehört zur Ausgabe, nicht zum Text.
            Dim feld = Function(n As String) a.GetType.GetField(n).GetValue(a)
            lstText.Add(String.Join(";", feld("VV"), CStr(feld("Bezeichnung")).Replace(ChrW(31), ""), CDec(feld("Wert")).ToString("0.00"), CDec(feld("Betrag49")).ToString("0.00"), CDec(feld("Regel13")).ToString("0.00")))
        Next
        Return lstText
    End Function

    <Fact>
    Public Sub PKH_Antrag_Erklaerungen_speichern_und_Kostenzeilen()
        Dim strDatei As String = IO.Path.Combine(Testumgebung.Dokumente, "pkh.lsr")
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    PKH_waehlen(frm)
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "5000")
                                    GebuehrenTests.Auftraggeber_erhoehen(frm, 0)
                                    ' Erklärungen: nicht außergerichtlich vertreten, 150 € Vorschuss aus der Staatskasse
                                    Testumgebung.Bedienen(Of frmPKHAntrag)(Sub(f)
                                                                               f.optNichtVertreten.Checked = True
                                                                               f.txtVorschuesse47.Text = "150,00"
                                                                               f.txtBegruendung.Text = "Umfangreiche Beweisaufnahme"
                                                                               f.cmdOK.PerformClick()
                                                                           End Sub)
                                    Testumgebung.Aufrufen(frm, "cmdPKHErklaerungen_Click", frm.cmdPKHErklaerungen, EventArgs.Empty)
                                    ' Kostenzeilen: § 49 (310,00 €) neben § 13 (354,50 €), Erhöhung 0,3, Pauschale 7002
                                    Assert.Equal({"3100;Verfahrensgebühr (1,3);5000,00;403,00;460,85",
                                                  "1008;Erhöhung mehrere Auftraggeber (0,3);5000,00;93,00;106,35",
                                                  "Pauschale 7002;Entgelte für Post- und Telekommunikationsdienstleistungen;0,00;20,00;20,00"}, Kostenzeilen(frm).ToArray)
                                    ' Die Erklärungen stehen in der .lsr und kommen beim Öffnen zurück.
                                    Testumgebung.Datei_waehlen(strDatei)
                                    frm.ToolStripMenuItemSpeichernUnter.PerformClick()
                                    frm.ToolStripButtonNeu.PerformClick()
                                    Assert.Equal(0D, Testumgebung.Feld(Of clsPKHAntrag)(frm, "objPKHAntrag").Vorschuesse47)
                                    Testumgebung.Datei_waehlen(strDatei)
                                    frm.ToolStripButtonOeffnen.PerformClick()
                                    Dim objAntrag = Testumgebung.Feld(Of clsPKHAntrag)(frm, "objPKHAntrag")
                                    Assert.True(frm.optPKH.Checked)
                                    Assert.Equal(150D, objAntrag.Vorschuesse47)
                                    Assert.Equal(1, objAntrag.Vertretung)
                                    Assert.Equal("Umfangreiche Beweisaufnahme", objAntrag.Begruendung)
                                    Assert.Equal(3, Kostenzeilen(frm).Count)
                                    Wahlanwalt_waehlen(frm)
                                End Sub)
    End Sub
    <Fact>
    Public Sub Pflichtverteidiger_Betraege_Erklaerungen_und_Kostenzeilen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Pflichtverteidiger_mit_4100_und_4104(frm)
                                    ' die Beträge des bestellten Verteidigers, nicht erhöhbar oder reduzierbar
                                    Assert.Equal("192,00 €", frm.PosBetrag(0))
                                    Assert.Equal("158,40 €", frm.PosBetrag(1))
                                    GebuehrenTests.Markieren(frm, 1)
                                    Assert.False(frm.ts_Rechnung_Erhoehen.Enabled)
                                    Assert.False(frm.ts_Rechnung_Erniedrigen.Enabled)
                                    ' Erklärungen: 100 € Zahlungen im vorbereitenden Verfahren (§ 58 Abs. 3 RVG)
                                    Testumgebung.Bedienen(Of frmPVAntrag)(Sub(f)
                                                                              f.txtZahlungen58V.Text = "100,00"
                                                                              f.optVorNicht.Checked = True
                                                                              f.txtBegruendung.Text = "Haftsache"
                                                                              f.cmdOK.PerformClick()
                                                                          End Sub)
                                    Testumgebung.Aufrufen(frm, "cmdPKHErklaerungen_Click", frm.cmdPKHErklaerungen, EventArgs.Empty)
                                    ' Kostenzeilen und die Anrechnung nach § 58 Abs. 3: Gebühren 350,40 €, Wahlanwalts-Höchstgebühren 432 + 348 €
                                    Dim lstAnr As New List(Of clsAnrechnung58)
                                    Dim args As Object() = {frm, 0D, lstAnr}
                                    Dim lst = CType(GetType(modPKHAntrag).GetMethod("PV_Kostenzeilen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, args), IEnumerable)
                                    Dim lstBetraege = lst.Cast(Of Object).Select(Function(a) CDec(a.GetType.GetField("Betrag49").GetValue(a))).ToList
                                    Assert.Equal({192D, 158.4D, 20D}, lstBetraege)
                                    Assert.Equal(350.4D, lstAnr.Single.Gebuehren)
                                    Assert.Equal(780D, lstAnr.Single.Hoechstgebuehren)
                                    Assert.True(lstAnr.Single.Vorbereitend, "Vorbereitend")
                                    ' speichern und wieder öffnen
                                    Testumgebung.Speichern_und_wieder_oeffnen(frm, "pv.lsr")
                                    Assert.True(frm.optPflichtverteidiger.Checked, "nach dem Öffnen")
                                    Dim objAntrag = Testumgebung.Feld(Of clsPVAntrag)(frm, "objPVAntrag")
                                    Assert.Equal(100D, objAntrag.Zahlungen58V)
                                    Assert.Equal("Haftsache", objAntrag.Begruendung)
                                    Wahlanwalt_waehlen(frm)
                                End Sub)
    End Sub
End Class
