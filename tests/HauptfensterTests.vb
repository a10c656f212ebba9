''' <summary>
''' Start des Hauptfensters hinter der Lizenzprüfung
''' </summary>
Public Class HauptfensterTests

    <Fact>
    Public Sub Programmstart_zeigt_Baum_und_Startliste()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Assert.True(frm.Visible)
                                    Assert.Equal(2025, modVariablen.intRVG)
                                    Assert.Contains("4 Strafsachen", frm.tvTreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name))
                                    Assert.Equal("Erster Rechtszug - Teil 3", frm.tvTreeView.SelectedNode.Name)
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    Assert.Equal({"VV 3100 Verfahrensgebühr", "VV 3101 Verfahrensgebühr bei vorzeitiger Beendigung", "VV 3104 Terminsgebühr", "VV 1000 Einigungsgebühr", "VV 1003 Einigungsgebühr bei Anhängigkeit"},
                                                 frm.lvAuswahl2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Wertgebuehr_aus_der_Startliste_ergibt_den_Tabellenbetrag()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "5000")
                                    Assert.Equal(1, frm.dgvGebuehren.Rows.Count)
                                    Assert.True(frm.Enabled, "Hauptfenster nach frmWert gesperrt")
                                    Assert.Equal("VV 3100 Verfahrensgebühr (Satz 1,3 aus 5.000,00 €)", frm(0))
                                    Assert.Equal("460,85 €", frm.PosBetrag(0))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Alle_Gebuehrenzeilen_bleiben_sichtbar()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    GebuehrenTests.Knoten_klicken(frm, "Gerichtliches Verfahren")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4106 Verfahrensgebühr erster Rechtszug Amtsgericht")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4108 Terminsgebühr Hauptverhandlung Amtsgericht")
                                    ' die Tabelle zeigt alle drei Zeilen, die erste oben
                                    Assert.Equal(0, frm.dgvGebuehren.VerticalScrollingOffset)
                                    Assert.Equal(frm.dgvGebuehren.ColumnHeadersHeight + frm.dgvGebuehren.Rows.Cast(Of DataGridViewRow).Sum(Function(r) r.Height) + 2, frm.dgvGebuehren.Height)
                                End Sub)
    End Sub
End Class
