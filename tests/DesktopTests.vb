''' <summary>
''' Was das Programm dem Desktop übergibt: Ordner der E-Rechnungen, "Hilfedatei öffnen", "Info..."
''' </summary>
Public Class DesktopTests

    <Fact>
    Public Sub ERechnungen_Hilfe_und_Info_oeffnen_ueber_den_Desktop()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    frm.ToolStripMain.Items.Find("ToolStripButtonERechnungen", False).Single.PerformClick()
                                    Assert.Matches("E-Rechnungen(.20[0-9][0-9])?$", Testumgebung.Geoeffnet("explorer.exe"))
                                    Assert.True(IO.Directory.Exists(modVariablen.strERechnungsPfad))
                                    frm.ToolStripButtonHilfe.PerformClick()
                                    Assert.Contains("QuanoBex-RVGpremium.pdf", Testumgebung.Geoeffnet("xdg-open"))
                                    Testumgebung.Bedienen(Of frmInfo)(Sub(f)
                                                                          For Each lnk In {f.LinkLizenzen, f.LinkMail, f.LinkQuanoBex}
                                                                              Testumgebung.Aufrufen(f, lnk.Name & "_LinkClicked", lnk, New LinkLabelLinkClickedEventArgs(Nothing))
                                                                          Next
                                                                          f.OKButton.PerformClick()
                                                                      End Sub)
                                    frm.ToolStripMenuItemInfo.PerformClick()
                                    Application.DoEvents()
                                End Sub)
        Assert.NotEqual("", Testumgebung.Geoeffnet("Lizenzen_Drittanbieter.txt"))
        Assert.NotEqual("", Testumgebung.Geoeffnet("mailto:info@"))
        Assert.NotEqual("", Testumgebung.Geoeffnet("https://"))
    End Sub
End Class
