Imports System.IO
Imports System.Xml.Linq
Imports s2industries.ZUGFeRD

''' <summary>
''' E-Rechnung zu "Rechnung in Standardbriefkopf": die ZUGFeRD-Daten aus Rechnung_erstellen als CII-XML
''' </summary>
Public Class ERechnungTests

    Private Shared ReadOnly ram As XNamespace = "urn:un:unece:uncefact:data:standard:ReusableAggregateBusinessInformationEntity:100"

    ''' <summary>Die Rechnung wie in der Vorschau erstellen und ihre E-Rechnungsdaten als XML lesen</summary>
    Private Shared Function Xml_der_Rechnung(frm As frmStrafkosten) As XDocument
        frm.ToolStripMenuItemVorschau.PerformClick()
        Global.CynoRia.My.MyProject.Forms.frmRechnung.Close()
        Assert.NotNull(modRechnungerstellen.ZugferdDaten)
        Dim strXml As String = Path.Combine(Testumgebung.Dokumente, "rechnung.xml")
        Call New ZugferdManager().ErstelleXml(strXml, modRechnungerstellen.ZugferdDaten, modRechnungerstellen.ZugferdListe)
        Return XDocument.Load(strXml)
    End Function

    Private Shared Function Wert(x As XDocument, strElement As String) As Decimal
        Return Decimal.Parse(x.Descendants(ram + "SpecifiedTradeSettlementHeaderMonetarySummation").Elements(ram + strElement).Single.Value, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Euro(frm As frmStrafkosten) As Decimal
        Return Decimal.Parse(frm.txtSummeTotal.Text.Replace("€", "").Trim, Globalization.CultureInfo.GetCultureInfo("de-DE"))
    End Function

    <Fact>
    Public Sub Summen_und_Steuern_der_XML_gleich_denen_der_Rechnung()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    TextverarbeitungTests.Verkaeufer_und_Kaeufer_eingeben(frm)
                                    frm.optRNmanuell.Checked = True
                                    frm.txtRNmanuell.Text = "7/26"
                                    GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
                                    ' 19 %: 240 € + 20 € (7002) = 260 €, Steuer 49,40 €
                                    Dim x = Xml_der_Rechnung(frm)
                                    Assert.Equal("380", x.Descendants(ram + "TypeCode").First.Value)
                                    Assert.Equal("7/26", x.Descendants(ram + "ID").First(Function(e) e.Parent.Name.LocalName = "ExchangedDocument").Value)
                                    Assert.Equal(260D, Wert(x, "TaxBasisTotalAmount"))
                                    Assert.Equal(49.4D, Wert(x, "TaxTotalAmount"))
                                    Assert.Equal(Euro(frm), Wert(x, "GrandTotalAmount"))
                                    Dim xSteuer = x.Descendants(ram + "ApplicableHeaderTradeSettlement").Elements(ram + "ApplicableTradeTax").Single
                                    Assert.Equal("S", xSteuer.Element(ram + "CategoryCode").Value)
                                    Assert.Equal("DE02120300000000202051", x.Descendants(ram + "IBANID").Single.Value)
                                    ' Kleinunternehmer: 0 %, Befreiungsgrund, gleiche Summe ohne Steuer
                                    frm.ToolStripMenuItemUStKlein.PerformClick()
                                    x = Xml_der_Rechnung(frm)
                                    Assert.Equal(0D, Wert(x, "TaxTotalAmount"))
                                    Assert.Equal(Euro(frm), Wert(x, "GrandTotalAmount"))
                                    xSteuer = x.Descendants(ram + "ApplicableHeaderTradeSettlement").Elements(ram + "ApplicableTradeTax").Single
                                    Assert.Equal("E", xSteuer.Element(ram + "CategoryCode").Value)
                                    Assert.Contains("19", xSteuer.Element(ram + "ExemptionReason").Value)
                                    ' Vorschussrechnung
                                    frm.optVorschussrechnung.Checked = True
                                    x = Xml_der_Rechnung(frm)
                                    Assert.Equal("386", x.Descendants(ram + "TypeCode").First.Value)
                                End Sub)
    End Sub
End Class
