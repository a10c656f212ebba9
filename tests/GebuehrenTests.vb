Imports System.IO

''' <summary>
''' Gebühren im Hauptfenster: jede Art eintragen, ändern, erhöhen, löschen, verschieben (Gebührenliste, "Gebühr erhöhen", "Gebühr löschen", "Gebühr nach oben", "Mehrere Auftraggeber …")
''' </summary>
Public Class GebuehrenTests

    Friend Shared Sub Knoten_klicken(frm As frmStrafkosten, strSchluessel As String)
        Dim nd As TreeNode = frm.tvTreeView.Nodes.Find(strSchluessel, True).Single
        Testumgebung.Aufrufen(frm, "tvTreeView_NodeMouseClick", frm.tvTreeView, New TreeNodeMouseClickEventArgs(nd, MouseButtons.Left, 1, 0, 0))
    End Sub

    Friend Shared Sub Gebuehr_klicken(frm As frmStrafkosten, strText As String)
        Dim itm As ListViewItem = frm.lvAuswahl2.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = strText)
        itm.Selected = True
        itm.Focused = True
        GetType(frmStrafkosten).GetField("intLetzterWechsel", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, Environment.TickCount - 10000)
        Testumgebung.Aufrufen(frm, "lvAuswahl2_Click", frm.lvAuswahl2, EventArgs.Empty)
    End Sub

    Friend Shared Sub Wertgebuehr_eintragen(frm As frmStrafkosten, strText As String, strWert As String, Optional strSatz As String = "")
        Testumgebung.Bedienen(Of frmWert)(Sub(f)
                                              If strSatz <> "" Then f.txtGebuhrenSatz.Text = strSatz
                                              f.txtWert.Text = strWert
                                              f.btnOK.PerformClick()
                                          End Sub)
        Gebuehr_klicken(frm, strText)
    End Sub

    ''' <summary>
    ''' Trägt wie ein Anwender im Fenster "Gebühr bearbeiten" einen weiteren Auftraggeber (Nr. 1008 VV) für die Gebühr in intZeile ein.
    ''' </summary>
    Friend Shared Sub Auftraggeber_erhoehen(frm As frmStrafkosten, intZeile As Integer)
        ' Der Dialog legt im Bereich "Erhöhung" eine Zeile an und steht in ihrer Anzahl; der Anwender tippt 1.
        Testumgebung.Bedienen(Of frmPosition)(Sub(f)
                                                  Dim dgv = Testumgebung.Feld(Of DataGridView)(f, "dgvErhoehung")
                                                  If dgv.Rows.Count = 0 Then Testumgebung.Feld(Of Button)(f, "btnErhoehungNeu").PerformClick()
                                                  If dgv.IsCurrentCellInEditMode Then dgv.EditingControl.Text = "1" Else dgv.Rows(0).Cells(0).Value = "1"
                                                  Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                              End Sub)
        Markieren(frm, intZeile)
        frm.ts_Rechnung_Auftraggeber.PerformClick()
    End Sub

    Friend Shared Sub Markieren(frm As frmStrafkosten, intZeile As Integer)
        frm.dgvGebuehren.CurrentCell = frm.dgvGebuehren.Rows(intZeile).Cells(1)
        frm.dgvGebuehren.Rows(intZeile).Selected = True
    End Sub

    <Fact>
    Public Sub Rahmengebuehr_ergibt_Mittelgebuehr_und_Summen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    Assert.Equal("VV 4100 Grundgebühr (48 € - 432 €)", frm(0))
                                    Assert.Equal("240,00 €", frm.PosBetrag(0))
                                    Assert.Equal("240,00 €", frm.txtSumme.Text)
                                    ' 240 € + 20 € Pauschale Nr. 7002, dazu 19 % Umsatzsteuer
                                    Assert.Equal("309,40 €", frm.txtSummeTotal.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Erhoehen_Reduzieren_Verschieben_und_Loeschen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    Knoten_klicken(frm, "Vorbereitendes Verfahren")
                                    Gebuehr_klicken(frm, "VV 4104 Verfahrensgebühr (Ermittl.-Verf.)")
                                    Assert.Equal("198,00 €", frm.PosBetrag(1))
                                    ' die Tabelle zeigt alle Zeilen, die erste oben
                                    Assert.Equal(0, frm.dgvGebuehren.VerticalScrollingOffset)
                                    Markieren(frm, 1)
                                    frm.ts_Rechnung_Erhoehen.PerformClick()
                                    Assert.Equal("208,00 €", frm.PosBetrag(1))
                                    frm.ts_Rechnung_Erniedrigen.PerformClick()
                                    frm.ts_Rechnung_Erniedrigen.PerformClick()
                                    Assert.Equal("188,00 €", frm.PosBetrag(1))
                                    frm.ts_Rechnung_NachOben.PerformClick()
                                    Assert.StartsWith("VV 4104", frm(0))
                                    Assert.Equal("188,00 €", frm.PosBetrag(0))
                                    Markieren(frm, 0)
                                    frm.ts_Rechnung_loeschen.PerformClick()
                                    Assert.Equal(1, frm.dgvGebuehren.Rows.Count)
                                    Assert.StartsWith("VV 4100", frm(0))
                                    Assert.Equal("240,00 €", frm.txtSumme.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Freier_Betrag_Entbehrlichkeitsgebuehr_und_Bruttogebuehr()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Knoten_klicken(frm, "Gerichtliches Verfahren")
                                    Gebuehr_klicken(frm, "VV 4141, Verfahrensgebühr erster Rechtszug Amtsgericht")
                                    Assert.Equal(0, frm.dgvGebuehren.Rows.Count)
                                    Assert.Contains("zunächst die Gebühr des zugehörigen Verfahrens", Testumgebung.Meldungen.Last)
                                    Gebuehr_klicken(frm, "VV 4106 Verfahrensgebühr erster Rechtszug Amtsgericht")
                                    Markieren(frm, 0)
                                    frm.ts_Rechnung_Erhoehen.PerformClick()
                                    Testumgebung.Meldungen.Clear()
                                    ' die Mittelgebühr des ersparten Verfahrens (48 € bis 348 €), nicht der erhöhte Betrag der Nr. 4106
                                    Gebuehr_klicken(frm, "VV 4141, Verfahrensgebühr erster Rechtszug Amtsgericht")
                                    Assert.Equal("198,00 €", frm.PosBetrag(1))
                                    Assert.DoesNotContain(Testumgebung.Meldungen, Function(m) m.Contains("Fehler"))

                                    Dim frm2 = Testumgebung.Hauptfenster_oeffnen()
                                    Knoten_klicken(frm2, "Außergerichtliche Tätigkeit - Teil 2")
                                    Testumgebung.Bedienen(Of frmBetragWert)(Sub(f)
                                                                                Testumgebung.Feld(Of TextBox)(f, "txtBetrag").Text = "150"
                                                                                Testumgebung.Feld(Of TextBox)(f, "txtWert").Text = "2000"
                                                                                Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                            End Sub)
                                    Gebuehr_klicken(frm2, "§ 34 RVG Beratung (vereinbarte Gebühr)")
                                    Assert.Equal("§ 34 RVG Beratung (vereinbarte Gebühr) (Wert: 2.000,00 €)", frm2(0))
                                    Assert.Equal("150,00 €", frm2.PosBetrag(0))

                                    Dim frm3 = Testumgebung.Hauptfenster_oeffnen()
                                    Knoten_klicken(frm3, "Außergerichtliche Tätigkeit - Teil 2")
                                    Gebuehr_klicken(frm3, "VV 2500 Beratungshilfegebühr")
                                    ' 15 € einschließlich Umsatzsteuer: netto 12,61 €
                                    Assert.Equal("12,61 €", frm3.PosBetrag(0))
                                    Assert.Equal("15,00 €", frm3.txtSummeTotal.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Hebegebuehr_als_eigene_Angelegenheit()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Knoten_klicken(frm, "Allgemeine Gebühren - Teil 1")
                                    Testumgebung.Bedienen(Of frmHebegebuehr)(Sub(f)
                                                                                 Testumgebung.Feld(Of TextBox)(f, "txtBetrag").Text = "5000"
                                                                                 Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                             End Sub)
                                    Gebuehr_klicken(frm, "VV 1009 Hebegebühr")
                                    ' 1 % aus 2.500 € und 0,5 % aus weiteren 2.500 €
                                    Assert.Equal("37,50 €", frm.PosBetrag(0))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Gemeinsamer_Wert_gilt_fuer_alle_Wertgebuehren()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "5000")
                                    ' Der Wert der ersten Betriebsgebühr wird gemeinsamer Wert; die Terminsgebühr übernimmt ihn ohne Dialog.
                                    Assert.Equal("5.000,00", frm.tstxtGemeinsamerWert.Text)
                                    ' Das Feld ist zu sehen und anzuklicken.
                                    Assert.Equal(frm.Px(120), frm.tstxtGemeinsamerWert.Bounds.Width)
                                    Gebuehr_klicken(frm, "VV 3104 Terminsgebühr")
                                    Assert.Equal("425,40 €", frm.PosBetrag(1))
                                    frm.tstxtGemeinsamerWert.Text = "10000"
                                    Testumgebung.Aufrufen(frm, "Gemeinsamer_Wert_uebernehmen")
                                    Assert.Equal("VV 3100 Verfahrensgebühr (Satz 1,3 aus 10.000,00 €)", frm(0))
                                    ' 2025: 10.000 € ergeben 652,00 €
                                    Assert.Equal("847,60 €", frm.PosBetrag(0))
                                    Assert.Equal("782,40 €", frm.PosBetrag(1))
                                    ' Ein Satz außerhalb des Rahmens wird abgewiesen; wer den Dialog dann schließt, trägt in der neuen Angelegenheit nichts ein.
                                    frm.tabAngelegenheiten.SelectedTab = frm.tpAngelegenheitNeu
                                    Application.DoEvents()
                                    Knoten_klicken(frm, "Außergerichtliche Tätigkeit - Teil 2")
                                    Testumgebung.Bedienen(Of frmWert)(Sub(f)
                                                                          f.txtWert.Text = "8000"
                                                                          f.txtGebuhrenSatz.Text = "3,0"
                                                                          f.btnOK.PerformClick()
                                                                          f.Close()
                                                                      End Sub)
                                    Gebuehr_klicken(frm, "VV 2300 Geschäftsgebühr")
                                    Assert.Equal(0, frm.dgvGebuehren.Rows.Count)
                                End Sub)
    End Sub
End Class
