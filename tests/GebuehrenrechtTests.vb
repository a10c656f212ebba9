''' <summary>
''' Die Gebührenregeln, auf denen die Aufträge ruhen, gegen die mitgelieferten Tabellen:  _
''' Wertgebühren (§§ 13, 49 RVG), Mindestbetrag, Erhöhung Nr. 1008, Rahmengrenzen, Pauschale 7002, Umsatzsteuer
''' </summary>
Public Class GebuehrenrechtTests

    Private Shared Function Tabelle(intRVG As Integer) As clsGebuehrentabelle
        Return clsGebuehrentabelle.Laden(clsGebuehrentabelle.Pfad(Testumgebung.Systemdatei(""), intRVG))
    End Function

    <Theory>
    <InlineData(2004, 3500, 217, 195)>
    <InlineData(2013, 500, 45, 45)>
    <InlineData(2013, 501, 80, 80)>
    <InlineData(2021, 5000, 334, 284)>
    <InlineData(2025, 10000, 652, 369.5)>
    Public Sub Wertgebuehr_nach_den_Tabellen_13_und_49(intRVG As Integer, dblWert As Double, dblWahlanwalt As Double, dblTabelle49 As Double)
        Assert.Equal(CDec(dblWahlanwalt), Tabelle(intRVG).Grundgebuehr(CDec(dblWert), False))
        Assert.Equal(CDec(dblTabelle49), Tabelle(intRVG).Grundgebuehr(CDec(dblWert), True))
    End Sub

    <Fact>
    Public Sub Tabelle_reicht_bis_30_Millionen_und_nicht_weiter()
        Assert.Equal(30000000D, Tabelle(2025).HoechsterWert)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() Tabelle(2025).Grundgebuehr(30000001D, False))
    End Sub

    <Fact>
    Public Sub Mindestbetrag_und_Erhoehung_1008()
        ' 0,3 aus 500 € (2021): 14,70 € werden auf den Mindestbetrag von 15 € angehoben, 2013 gilt 10 €.
        Assert.Equal(15D, modGebuehrenrecht.Wertgebuehr(Tabelle(2021), 2021, 500D, 0.3D, 3, Verguetungsart.Wahlanwalt, False))
        Assert.Equal(13.5D, modGebuehrenrecht.Wertgebuehr(Tabelle(2013), 2013, 500D, 0.3D, 3, Verguetungsart.Wahlanwalt, False))
        ' je weiterer Auftraggeber 0,3, höchstens 2,0
        Assert.Equal(0.9D, modGebuehrenrecht.Erhoehungssatz1008(3))
        Assert.Equal(2D, modGebuehrenrecht.Erhoehungssatz1008(8))
        Assert.Equal(106.35D, modGebuehrenrecht.Erhoehung1008Wert(Tabelle(2025), 2025, 5000D, 1, 3, Verguetungsart.Wahlanwalt, False))
        ' bei Betragsrahmen 30 % des Betrags je weiterem Auftraggeber
        Assert.Equal(120D, modGebuehrenrecht.Erhoehung1008Betrag(200D, 2))
    End Sub

    <Fact>
    Public Sub Rahmengebuehr_bleibt_in_ihren_Grenzen()
        Dim objGebuehren As New clsGebuehren
        Testumgebung.Ausfuehren(Sub()
                                    Testumgebung.Hauptfenster_oeffnen()
                                    modVariablen.decSchrittweite = 10
                                    Assert.Equal(330.0, objGebuehren.Gebuehr_erhoehen(320, 348))
                                    Assert.Equal(348.0, objGebuehren.Gebuehr_erhoehen(340, 348))
                                    Assert.Contains("Höchstgebühr", Testumgebung.Meldungen.Last)
                                    Assert.Equal(48.0, objGebuehren.Gebuehr_erniedrigen(52, 48))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Pauschale_7002_unter_der_Kappung_und_Umsatzsteuer()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "500")
                                    Assert.Equal("66,95 €", frm.PosBetrag(0))
                                    ' 20 % aus 66,95 € = 13,39 €; netto 80,34 €, dazu 19 % = 15,26 €
                                    Assert.Equal("95,60 €", frm.txtSummeTotal.Text)
                                    frm.ToolStripMenuItemUStKlein.PerformClick()
                                    Assert.Equal("80,34 €", frm.txtSummeTotal.Text)
                                    frm.ToolStripMenuItemUSt19.PerformClick()
                                End Sub)
    End Sub
End Class
