''' <summary>
''' Prozesskostenhilfe: PKH-Vergütung nach § 49 RVG neben der Regelvergütung nach § 13 RVG (JOBS.md 16)
''' </summary>
Public Class PKHTests

    Friend Shared Sub PKH_waehlen(frm As frmStrafkosten)
        frm.optPKH.Checked = True
        Testumgebung.Aufrufen(frm, "optPKH_Click", frm.optPKH, EventArgs.Empty)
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
                                    frm.optWahlanwalt.Checked = True
                                    Testumgebung.Aufrufen(frm, "optWahlanwalt_Click", frm.optWahlanwalt, EventArgs.Empty)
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

    <Fact>
    Public Sub Pauschale_7002_ist_auf_20_Euro_gekappt()
        Assert.Equal(12D, modRechenkette.Pauschale7002(60D))
        Assert.Equal(20D, modRechenkette.Pauschale7002(100D))
        Assert.Equal(20D, modRechenkette.Pauschale7002(1000D))
    End Sub
End Class
