Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Ausgabe an Word und LibreOffice ("Rechnung in Standardbriefkopf", "Rechnung in offenes Dokument einfügen", "Rechnungsvorschau anzeigen", "Mandat manuell und Rechnung", die Anträge, "Briefkopf bearbeiten", "Briefkopf auswählen"), gelesen aus dem Dokument, das der  _
''' Ersatz der Textverarbeitung (stubs/Textverarbeitung) erhalten hat
''' </summary>
Public Class TextverarbeitungTests

    ''' <summary>Verkäufer, Empfänger, Zeichen und eine Gebühr wie ein Anwender eingeben</summary>
    Friend Shared Sub Rechnung_eingeben(frm As frmStrafkosten, strTextverarbeitung As String)
        modVariablen.strAuswahlTextverarbeitung = strTextverarbeitung
        modVariablen.strVorlage = If(strTextverarbeitung = "word", "Rechnungsvorlage.dotx", "Rechnungsvorlage.ott")
        Verkaeufer_und_Kaeufer_eingeben(frm)
        frm.txtGeschaeftszeichen.Text = "12 Js 34/26"
        GebuehrenTests.Knoten_klicken(frm, "Allgemeine Gebühren (Strafsachen)")
        GebuehrenTests.Gebuehr_klicken(frm, "VV 4100 Grundgebühr")
    End Sub

    ''' <summary>Daten des Verkäufers (Einstellungen, Abschnitt [Zugferd]) und den Empfänger eingeben</summary>
    Friend Shared Sub Verkaeufer_und_Kaeufer_eingeben(frm As frmStrafkosten)
        modVariablen.ZF_Name = "Kanzlei Muster" : modVariablen.ZF_Strasse = "Hauptstraße 1"
        modVariablen.ZF_PLZ = "10115" : modVariablen.ZF_Ort = "Berlin"
        modVariablen.ZF_UStId = "DE123456789" : modVariablen.ZF_Iban = "DE02 1203 0000 0000 2020 51"
        frm.txtKaeufer_Name.Text = "Alpha GmbH"
        frm.txtKaeufer_Strasse.Text = "Ring 5"
        frm.txtKaeufer_PLZ.Text = "20095"
        frm.txtKaeufer_Ort.Text = "Hamburg"
    End Sub

    ''' <summary>Das zuletzt angelegte Dokument der gewählten Textverarbeitung</summary>
    Friend Shared Function Letztes_Dokument() As clsDokument
        If modVariablen.strAuswahlTextverarbeitung = "word" Then Return WordAnwendung.Alle.Last.Modell
        Return LODesktop.Desktop.Dokumente.Last.Modell
    End Function

    Friend Shared Function Textmarke(m As clsDokument, strName As String) As String
        Return m.Bereichstext(m.Textmarke(strName).Bereich).Replace(vbCrLf, vbCr)
    End Function

    Private Shared Function Nummer(strNr As String) As Integer
        Return CInt(Text.RegularExpressions.Regex.Match(strNr, "[0-9]+").Value)
    End Function

    <Theory>
    <InlineData("word")>
    <InlineData("oo")>
    Public Sub Rechnung_im_Standardbriefkopf(strTextverarbeitung As String)
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Rechnung_eingeben(frm, strTextverarbeitung)
                                    Dim strNr = frm.txtRNautomatisch.Text
                                    frm.ToolStripMenuItemStandardbriefkopf.PerformClick()
                                    Dim m = Letztes_Dokument()
                                    Assert.Equal(frm.Anschrift.Replace(vbCrLf, vbCr), Textmarke(m, "Adressat"))
                                    Assert.Equal("12 Js 34/26", Textmarke(m, "Geschaeftsnummer"))
                                    Assert.StartsWith("Rechn.-Nr.:" & vbTab & strNr & vbLf, Textmarke(m, "Rechnungsnummer"))
                                    Assert.Contains("VV 4100 Grundgebühr", m.Text)
                                    Assert.Contains(frm.txtSummeTotal.Text.Replace(" €", ""), m.Text)
                                    ' die vergebene Nummer steht in Rechnungsnummer.dat, das Hauptfenster bietet die nächste an
                                    Assert.Equal(Nummer(strNr), CInt(File.ReadAllText(strStrafkostenAllgemeinPfad & "Rechnungsnummer.dat").Trim))
                                    Assert.Equal(Nummer(strNr) + 1, Nummer(frm.txtRNautomatisch.Text))
                                    Assert.Empty(Testumgebung.Meldungen)
                                    ' die E-Rechnung im Jahresordner: das PDF des Dokuments mit der CII-XML
                                    Dim strERechnung = Path.Combine(modVariablen.strERechnungsPfad, CStr(Today.Year), "Alpha GmbH_" & strNr.Replace("/", "_") & ".pdf")
                                    Using pdf = PdfSharp.Pdf.IO.PdfReader.Open(strERechnung, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                                        Assert.True(pdf.PageCount >= 1)
                                        Dim dicSpez = CType(pdf.Internals.Catalog.Elements.GetArray("/AF").Elements.GetReference(0).Value, PdfSharp.Pdf.PdfDictionary)
                                        Dim dicDatei = CType(dicSpez.Elements.GetDictionary("/EF").Elements.GetReference("/F").Value, PdfSharp.Pdf.PdfDictionary)
                                        Dim x = XDocument.Parse(Text.Encoding.UTF8.GetString(dicDatei.Stream.UnfilteredValue))
                                        Assert.Equal("309.40", x.Descendants.First(Function(e) e.Name.LocalName = "GrandTotalAmount").Value)
                                    End Using
                                End Sub)
    End Sub

    Private Shared Function Zeile(m As clsDokument, intZeile As Integer) As String
        Return String.Join(";", m.Tabellen.Single.Zeilen(intZeile - 1))
    End Function

    Private Shared Function Angekreuzt(m As clsDokument) As String()
        Return m.Kaestchen.Where(Function(k) k.Checked AndAlso m.Bereichstext(k.Bereich) = k.CheckedState).Select(Function(k) k.Tag).ToArray
    End Function

    <Theory>
    <InlineData("word")>
    <InlineData("oo")>
    Public Sub PKH_Antrag_im_Formular(strTextverarbeitung As String)
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    modVariablen.strAuswahlTextverarbeitung = strTextverarbeitung
                                    ' Antragsteller aus den Einstellungen, Anschrift aus den Verkäuferdaten
                                    modVariablen.ANT_Grad = "Dr." : modVariablen.ANT_Vorname = "Hanna" : modVariablen.ANT_Name = "Roth" : modVariablen.ANT_Nation = "deutsch"
                                    Verkaeufer_und_Kaeufer_eingeben(frm)
                                    PKHTests.PKH_waehlen(frm)
                                    GebuehrenTests.Knoten_klicken(frm, "Erster Rechtszug - Teil 3")
                                    GebuehrenTests.Wertgebuehr_eintragen(frm, "VV 3100 Verfahrensgebühr", "5000")
                                    frm.txtPartei1.Text = "Meier"
                                    frm.txtPartei2.Text = "Schulze"
                                    Testumgebung.Bedienen(Of frmPKHAntrag)(Sub(f)
                                                                               f.optNichtVertreten.Checked = True
                                                                               f.txtVorschuesse47.Text = "150,00"
                                                                               f.cmdOK.PerformClick()
                                                                           End Sub)
                                    frm.ToolStripMenuItemPKHAntrag.PerformClick()
                                    Dim m = Letztes_Dokument()
                                    Assert.Contains("Antragsteller: Dr. Hanna Roth" & vbCr & "Hauptstraße 1, deutsch 10115 Berlin", m.Text)
                                    Assert.Equal("Meier", Textmarke(m, "Partei1"))
                                    Assert.Equal("Schulze", Textmarke(m, "Partei2"))
                                    Assert.Equal({"Z58_nicht", "V47_Betrag", "BH_nicht", "NichtVertreten"}, Angekreuzt(m))
                                    Assert.Equal("150,00", Textmarke(m, "V47_Betrag"))
                                    ' § 49 RVG neben der Regelvergütung, darunter die Pauschale 7002
                                    Assert.Equal("Verfahrensgebühr (1,3);3100;5.000,00;403,00;460,85", Zeile(m, 2))
                                    Assert.StartsWith("Entgelte für Post- und Telekommu", Zeile(m, 3))
                                    Assert.EndsWith(";Pauschale 7002;;20,00;20,00", Zeile(m, 3))
                                    Assert.Equal("423,00", Textmarke(m, "Summe_n49"))
                                    Assert.Equal("480,85", Textmarke(m, "Summe_Regel"))
                                    Assert.Equal("503,37", Textmarke(m, "Brutto_n49"))
                                    PKHTests.Wahlanwalt_waehlen(frm)
                                End Sub)
    End Sub

    <Theory>
    <InlineData("word")>
    <InlineData("oo")>
    Public Sub PV_Antrag_im_Formular_mit_Anrechnung_nach_58(strTextverarbeitung As String)
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    modVariablen.strAuswahlTextverarbeitung = strTextverarbeitung
                                    PKHTests.Pflichtverteidiger_mit_4100_und_4104(frm)
                                    ' eine zweite Angelegenheit: das gerichtliche Verfahren
                                    frm.tabAngelegenheiten.SelectedTab = frm.tpAngelegenheitNeu
                                    Application.DoEvents()
                                    GebuehrenTests.Knoten_klicken(frm, "Gerichtliches Verfahren")
                                    GebuehrenTests.Gebuehr_klicken(frm, "VV 4106 Verfahrensgebühr erster Rechtszug Amtsgericht")
                                    frm.txtPartei1.Text = "Meier"
                                    frm.txtPartei2.Text = "Diebstahl"
                                    Testumgebung.Bedienen(Of frmPVAntrag)(Sub(f)
                                                                              f.txtZahlungen58V.Text = "100,00"
                                                                              f.optVorNicht.Checked = True
                                                                              f.cmdOK.PerformClick()
                                                                          End Sub)
                                    frm.ToolStripMenuItemPKHAntrag.PerformClick()
                                    Dim m = Letztes_Dokument()
                                    Assert.Equal("Meier", Textmarke(m, "Beschuldigter"))
                                    Assert.Equal("Diebstahl", Textmarke(m, "Tatvorwurf"))
                                    Assert.Contains("Z58V_Betrag", Angekreuzt(m))
                                    Assert.Contains("Vor_nicht", Angekreuzt(m))
                                    Assert.Equal("100,00", Textmarke(m, "Z58V_Betrag"))
                                    Assert.Equal("I. Vorbereitendes Verfahren;;", Zeile(m, 2))
                                    Assert.Equal("Grundgebühr;4100;192,00", Zeile(m, 3))
                                    Assert.Equal("II. Gerichtliches Verfahren;;", Zeile(m, 6))
                                    Assert.Equal("Verfahrensgebühr erster Rechtszug Amtsgericht;4106;158,40", Zeile(m, 7))
                                    Assert.Equal("548,80", Textmarke(m, "Summe_EUR"))
                                    ' der Hinweis nach § 58 Abs. 3 RVG steht unter der Kostentabelle
                                    Dim intHinweis = m.Text.IndexOf("Hinweis: Anrechnung von Vorschüssen und Zahlungen nach § 58 Abs. 3 RVG")
                                    Assert.True(intHinweis >= m.Tabellen.Single.Stelle.Pos AndAlso intHinweis < m.Text.IndexOf("Summe:"), "Hinweis unter der Tabelle")
                                    PKHTests.Wahlanwalt_waehlen(frm)
                                End Sub)
    End Sub

    ''' <summary>Ein eigener Briefkopf ohne Textmarken, wie ihn ein Anwender in bdVorlagen ablegt</summary>
    Private Shared Sub Briefkopf_ohne_Textmarken(strDatei As String)
        Dim bolWord = strDatei.EndsWith(".dotx")
        Using z = IO.Compression.ZipFile.Open(strDatei, IO.Compression.ZipArchiveMode.Create)
            Using w As New StreamWriter(z.CreateEntry(If(bolWord, "word/document.xml", "content.xml")).Open)
                w.Write(If(bolWord, "<w:document xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""><w:body><w:p><w:r><w:t>Kurzbrief</w:t></w:r></w:p></w:body></w:document>",
                                    "<office:document-content xmlns:office=""urn:oasis:names:tc:opendocument:xmlns:office:1.0"" xmlns:text=""urn:oasis:names:tc:opendocument:xmlns:text:1.0""><office:body><office:text><text:p>Kurzbrief</text:p></office:text></office:body></office:document-content>"))
            End Using
        End Using
    End Sub

    <Theory>
    <InlineData("word")>
    <InlineData("oo")>
    Public Sub Briefkopf_ohne_Textmarken_waehlen_und_Rechnung_am_Ende(strTextverarbeitung As String)
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Rechnung_eingeben(frm, strTextverarbeitung)
                                    Dim strKurzbrief = "Kurzbrief" & If(strTextverarbeitung = "word", ".dotx", ".ott")
                                    Briefkopf_ohne_Textmarken(Path.Combine(strStrafkostenVorlagenPfad, strKurzbrief))
                                    ' Briefkopf wählen: die Liste lädt beim Klick neu
                                    Testumgebung.Aufrufen(frm, "ToolStripComboBoxVorlageAendern_Click", frm.ToolStripComboBoxVorlageAendern, EventArgs.Empty)
                                    Assert.Contains("Rechnungsvorlage" & Path.GetExtension(strKurzbrief), frm.ToolStripComboBoxVorlageAendern.Items.Cast(Of String))
                                    frm.ToolStripComboBoxVorlageAendern.SelectedItem = strKurzbrief
                                    Assert.Equal(strKurzbrief, modVariablen.strVorlage)
                                    frm.ToolStripMenuItemStandardbriefkopf.PerformClick()
                                    Dim m = Letztes_Dokument()
                                    Assert.Contains("fehlen die Textmarken: Adressat, Geschaeftsnummer, Rechnungsnummer, Berechnung.", Testumgebung.Meldungen.Single)
                                    ' die Nummer steht an der Einfügestelle, die Berechnung am Ende hinter dem Briefkopf
                                    Assert.StartsWith("  /  Rechn.-Nr.:", m.Text)
                                    Assert.True(m.Text.IndexOf("Kurzbrief") < m.Text.IndexOf("Rechtsanwaltsvergütung"))
                                    Assert.Contains("Rechn.-Nr.:", m.Text)
                                    File.Delete(Path.Combine(strStrafkostenVorlagenPfad, strKurzbrief))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Rechnungsnummer_folgt_einer_hoeheren_in_der_Datei()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Rechnung_eingeben(frm, "word")
                                    ' ein anderer Arbeitsplatz hat inzwischen die Nummer 41 vergeben
                                    File.WriteAllText(strStrafkostenAllgemeinPfad & "Rechnungsnummer.dat", "41")
                                    frm.ToolStripMenuItemStandardbriefkopf.PerformClick()
                                    Assert.Contains("0042", Textmarke(Letztes_Dokument(), "Rechnungsnummer"))
                                    Assert.Equal("42", File.ReadAllText(strStrafkostenAllgemeinPfad & "Rechnungsnummer.dat").Trim)
                                    Assert.Equal(43, Nummer(frm.txtRNautomatisch.Text))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Vorschau_bearbeiten_und_ausgeben()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Rechnung_eingeben(frm, "word")
                                    frm.ToolStripMenuItemVorschau.PerformClick()
                                    Dim f = Global.CynoRia.My.MyProject.Forms.frmRechnung
                                    Assert.True(f.Visible)
                                    f.rtfAdressat.Text = "Alpha GmbH" & vbLf & "Buchhaltung" & vbLf & "Ring 5" & vbLf & "20095 Hamburg"
                                    f.txtGeschaeftsnummer.Text = "99 Js 1/26"
                                    f.rtfRechnungsinhalt.AppendText(vbLf & "Zusatz: Akteneinsicht")
                                    f.cmdRechnungErstellen.PerformClick()
                                    Dim m = Letztes_Dokument()
                                    Assert.Equal("Alpha GmbH" & vbLf & "Buchhaltung" & vbLf & "Ring 5" & vbLf & "20095 Hamburg", Textmarke(m, "Adressat"))
                                    Assert.Equal("99 Js 1/26", Textmarke(m, "Geschaeftsnummer"))
                                    Assert.Contains("Zusatz: Akteneinsicht", m.Text)
                                    Assert.True(f.IsDisposed)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Briefkopf_bearbeiten_und_Rechnung_in_das_offene_Dokument_LibreOffice()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Rechnung_eingeben(frm, "oo")
                                    frm.tsBriefkopfBearbeiten.PerformClick()
                                    Dim m = Letztes_Dokument()
                                    ' die Vorlage selbst, nicht ein neues Dokument nach ihr
                                    Assert.Equal("Rechnungsvorlage.ott", m.Name)
                                    Dim intAnzahl = LODesktop.Desktop.Dokumente.Count
                                    frm.ToolStripMenuItemInOffenesDokumentEinfuegen.PerformClick()
                                    Assert.Equal(intAnzahl, LODesktop.Desktop.Dokumente.Count)
                                    ' an der Cursorstelle, dem Textanfang, als eigene Absätze vor dem Briefkopf
                                    Assert.Contains("Mit freundlichen Grüßen" & vbCr & vbCr & "Kanzlei", m.Text)
                                    Assert.True(m.Text.IndexOf("Rechtsanwaltsvergütung") < m.Text.IndexOf("Kanzlei"))
                                    Assert.Contains("309,40 €", m.Text)
                                    Assert.Empty(Testumgebung.Meldungen)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Briefkopf_bearbeiten_Word_und_kein_laufendes_Word_zum_Einfuegen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Rechnung_eingeben(frm, "word")
                                    frm.tsBriefkopfBearbeiten.PerformClick()
                                    Assert.Equal("Rechnungsvorlage", Letztes_Dokument().Name)
                                    ' GetObject findet hier kein laufendes Word
                                    frm.ToolStripMenuItemInOffenesDokumentEinfuegen.PerformClick()
                                    Assert.Contains("Es ist kein Dokument geöffnet", Testumgebung.Meldungen.Single)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Rechnung_aus_der_Mandatsverwaltung_zum_Mandat_gespeichert()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Rechnung_eingeben(frm, "word")
                                    frm.txtKaeufer_Name.Text = ""
                                    Process.Start("bash", """" & Path.Combine(Testumgebung.Wurzel, "stubs", "mandatsverwaltung", "einrichten.sh") & """ """ & Testumgebung.Dokumente & """").WaitForExit()
                                    ' wie nach einem Neustart, der bdmandate.ini findet
                                    frm.ToolStripMenuItemMandatsverwaltung.Enabled = True
                                    Dim intSync = modVariablen.intMandatSync
                                    Testumgebung.Bedienen(Of frmMandat_Rechnungsauswahl)(Sub(f)
                                                                                            f.rbStandardbriefkopf.Checked = True
                                                                                            f.OK_Button.PerformClick()
                                                                                        End Sub)
                                    Testumgebung.Bedienen(Of frmMandatsauswahl)(Sub(f)
                                                                                    Assert.Equal("12-26 Alpha", f.tvMandate.SelectedNode.Text)
                                                                                    f.lvBeteiligte.Items(0).Selected = True
                                                                                    f.btnZumMandatSpeichern.PerformClick()
                                                                                End Sub)
                                    frm.ToolStripMenuItemMandatsverwaltung.PerformClick()
                                    Assert.Equal(intSync, modVariablen.intMandatSync)
                                    Dim m = Letztes_Dokument()
                                    Assert.Equal("Alpha GmbH" & vbCr & "Ring 5" & vbCr & "20095 Hamburg", Textmarke(m, "Adressat"))
                                    Dim strForderung = File.ReadAllLines(Path.Combine(Testumgebung.Dokumente, "Mandatsverwaltung", "Allgemein", "rechner.dat"), Text.Encoding.GetEncoding(1252)).Last
                                    Assert.StartsWith("12-26 Alpha" & vbTab & "GmbH, Alpha" & vbTab, strForderung)
                                    Assert.Contains(vbTab & "309,40" & vbTab, strForderung)
                                    Assert.Contains("309,40 €", m.Text)
                                End Sub)
    End Sub

    <Fact>
    Public Sub Ohne_Verkaeuferdaten_Meldung_und_keine_E_Rechnung()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Rechnung_eingeben(frm, "word")
                                    modVariablen.ZF_Iban = ""
                                    Dim strNr = frm.txtRNautomatisch.Text
                                    frm.ToolStripMenuItemStandardbriefkopf.PerformClick()
                                    Assert.Contains("Die Daten für die E-Rechnung", Testumgebung.Meldungen.Single)
                                    ' das Dokument entsteht, die E-Rechnung nicht
                                    Assert.Contains("309,40 €", Letztes_Dokument().Text)
                                    Assert.False(File.Exists(Path.Combine(modVariablen.strERechnungsPfad, CStr(Today.Year), "Alpha GmbH_" & strNr.Replace("/", "_") & ".pdf")))
                                End Sub)
    End Sub
End Class
