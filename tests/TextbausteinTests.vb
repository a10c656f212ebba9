''' <summary>
''' "Textbausteinverwaltung": Textbausteine und Mustertexte, gespeichert und wieder gelesen, und ihr Weg in die "Begründung"
''' </summary>
Public Class TextbausteinTests

    <Fact>
    Public Sub Textbausteine_und_Mustertexte_werden_gespeichert_und_gelesen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Testumgebung.Bedienen(Of frmTextbausteinverwaltung)(Sub(f)
                                                                                            ' Baustein "Rechnung" ist gewählt, mit einer Leerzeile am Anfang
                                                                                            f.rtfBausteineditor.Text = vbLf & "Für meine Tätigkeit berechne ich:"
                                                                                            f.cmdSpeichern.PerformClick()
                                                                                            f.txtFaelligkeit.Text = "Zahlbar ohne Abzug bis zum"
                                                                                            f.cmdFaelligkeitSpeichern.PerformClick()
                                                                                            f.tvMustertexte.SelectedNode = f.tvMustertexte.Nodes(0)
                                                                                            Testumgebung.Aufrufen(f, "cmdNeu_Click", Nothing, EventArgs.Empty)
                                                                                            f.txtMustertextName.Text = "Umfangreiche Akte"
                                                                                            f.rtfMustertextEditor.Text = "Die Akte umfasst mehr als 500 Blatt."
                                                                                            f.cmdMustertextUebernehmen.PerformClick()
                                                                                            f.cmdSchließen.PerformClick()
                                                                                        End Sub)
                                    frm.ToolStripButtonTextbausteinverwaltung.PerformClick()
                                    ' wieder lesen wie beim nächsten Start
                                    modTextbausteine.Textbausteine_lesen()
                                    Assert.Equal(vbCrLf & "Für meine Tätigkeit berechne ich:", modTextbausteine.Baustein("Rechnung"))
                                    Assert.Equal("Zahlbar ohne Abzug bis zum", modTextbausteine.Baustein("Faelligkeitsformulierung"))
                                    Assert.Contains(modMustertexte.Mustertexte_laden().Texte, Function(t) t.Name = "Umfangreiche Akte" AndAlso t.Text = "Die Akte umfasst mehr als 500 Blatt.")

                                    ' Der Mustertext steht in der Begründung zur Wahl.
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    Testumgebung.Bedienen(Of frmBegruendung)(Sub(f)
                                                                                 f.txtSuche.Text = "Umfangreiche"
                                                                                 Dim suchen As Func(Of TreeNodeCollection, TreeNode) = Nothing
                                                                                 suchen = Function(nds)
                                                                                              For Each nd As TreeNode In nds
                                                                                                  If TypeOf nd.Tag Is clsMustertext Then Return nd
                                                                                                  Dim t = suchen(nd.Nodes)
                                                                                                  If t IsNot Nothing Then Return t
                                                                                              Next
                                                                                              Return Nothing
                                                                                          End Function
                                                                                 f.tvMustertexte.SelectedNode = suchen(f.tvMustertexte.Nodes)
                                                                                 f.cmdMustertextHinzufuegen.PerformClick()
                                                                                 f.btnOK.PerformClick()
                                                                             End Sub)
                                    frm.ts_Rechnung_Begruendung.PerformClick()
                                    Assert.Contains("Die Akte umfasst mehr als 500 Blatt.", modVariablen.strBegruendung)
                                End Sub)
        Testumgebung.Daten_zuruecksetzen()
    End Sub
End Class
