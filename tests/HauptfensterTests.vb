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
End Class
