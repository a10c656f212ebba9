''' <summary>
''' Aufträge im Hauptfenster (JOBS.md): Start, Baum und Listen, Gebühren eintragen
''' </summary>
Public Class HauptfensterTests

    Private Shared Sub Knoten_klicken(frm As frmStrafkosten, strSchluessel As String)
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

    <Fact>
    Public Sub Programmstart_zeigt_Baum_und_Startliste()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Assert.True(frm.Visible)
                                    Assert.Equal(2025, modVariablen.intRVG)
                                    Assert.Contains("4 Strafsachen", frm.tvTreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name))
                                    Assert.Equal("Erster Rechtszug - Teil 3", frm.tvTreeView.SelectedNode.Name)
                                    Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    Assert.Equal({"VV 3100 Verfahrensgebühr", "VV 3101 Verfahrensgebühr bei vorzeitiger Beendigung", "VV 3104 Terminsgebühr", "VV 1000 Einigungsgebühr", "VV 1003 Einigungsgebühr bei Anhängigkeit"},
                                                 frm.lvAuswahl2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
                                    frm.Close()
                                End Sub)
    End Sub

    <Fact>
    Public Sub Wertgebuehr_aus_der_Startliste_ergibt_den_Tabellenbetrag()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    Testumgebung.Bedienen(Of frmWert)(Sub(f)
                                                                          f.txtWert.Text = "5000"
                                                                          f.btnOK.PerformClick()
                                                                      End Sub)
                                    Gebuehr_klicken(frm, "VV 3100 Verfahrensgebühr")
                                    Assert.Equal(1, frm.dgvGebuehren.Rows.Count)
                                    Assert.Equal("VV 3100 Verfahrensgebühr (Satz 1,3 aus 5.000,00 €)", frm(0))
                                    Assert.Equal("460,85 €", frm.PosBetrag(0))
                                    frm.Close()
                                End Sub)
    End Sub
End Class
