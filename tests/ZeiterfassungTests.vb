Imports System.IO
Imports System.IO.Compression
Imports System.Xml.Linq

''' <summary>
''' Die Zeiterfassung (ZalsaZo): Zeit starten und stoppen, Tätigkeit übernehmen, Excel-Export, Testaufrufe der Lizenzdatei
''' </summary>
Public Class ZeiterfassungTests
    Implements IDisposable

    Private ReadOnly strOrdner As String = Path.Combine(Path.GetTempPath(), "ZeiterfassungTests_" & Guid.NewGuid.ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(strOrdner) Then Directory.Delete(strOrdner, True)
    End Sub

    Private Shared Sub Zeile_klicken(frm As Form, lv As ListView, intX As Integer)
        Dim itm As ListViewItem = lv.Items(0)
        Testumgebung.Aufrufen(frm, "lvVerfahren_MouseClick", lv, New MouseEventArgs(MouseButtons.Left, 1, intX, itm.Bounds.Top + 2, 0))
    End Sub

    <Fact>
    Public Sub Zeit_starten_stoppen_Taetigkeit_uebernehmen_und_nach_Excel_exportieren()
        Dim strXlsx As String = Path.Combine(strOrdner, "export.xlsx")
        Testumgebung.Ausfuehren(Sub()
                                    ZalsaZo.Programm.strOrdner = strOrdner
                                    Dim v As New clsZeitVerfahren With {.Zeichen = "12/26", .Mandant = "Müller", .Stundensatz1 = 240D, .Takt = 15}
                                    Call New clsZeitJournal(strOrdner, Environment.UserName).Verfahren_speichern(v)
                                    Using frm As New ZalsaZo.frmZeiterfassung
                                        frm.Show()
                                        Application.DoEvents()
                                        Dim lv = Testumgebung.Feld(Of ListView)(frm, "lvVerfahren")
                                        Assert.Equal("12/26", lv.Items(0).SubItems(1).Text)
                                        ' ▶ in der ersten Spalte startet, ein zweiter Klick beendet die Zeit
                                        Zeile_klicken(frm, lv, 5)
                                        Assert.NotNull(clsZeitStand.Lesen(strOrdner).Laufender_Eintrag(Testumgebung.Feld(Of TextBox)(frm, "txtPerson").Text))
                                        Zeile_klicken(frm, lv, 5)
                                        ' die Tätigkeit wird abgefragt und übernommen
                                        Assert.True(Testumgebung.Feld(Of Control)(frm, "pnlTaetigkeit").Visible)
                                        Testumgebung.Feld(Of ComboBox)(frm, "cboTaetigkeit").Text = "Aktenstudium"
                                        Testumgebung.Feld(Of Button)(frm, "btnUebernehmen").PerformClick()
                                        Dim e As clsZeitEintrag = clsZeitStand.Lesen(strOrdner).Eintraege(v.Id).Single
                                        Assert.Equal("Aktenstudium", e.Taetigkeit)
                                        Assert.False(e.Laeuft)
                                        ' Excel-Export des gewählten Verfahrens
                                        Zeile_klicken(frm, lv, 100)
                                        Testumgebung.Datei_waehlen(strXlsx)
                                        Testumgebung.Feld(Of Button)(frm, "btnExcel").PerformClick()
                                        frm.Close()
                                    End Using
                                End Sub)
        ' Die Datei ist ein OOXML-Paket mit Kopfzeile und einer Zeile je Eintrag; Datum als Datum, Betrag als Zahl
        Using zip = ZipFile.OpenRead(strXlsx)
            Assert.NotNull(zip.GetEntry("[Content_Types].xml"))
            Assert.NotNull(zip.GetEntry("xl/workbook.xml"))
            Dim xBlatt = XDocument.Load(zip.GetEntry("xl/worksheets/sheet1.xml").Open)
            Dim ns As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
            Dim lstZeilen = xBlatt.Descendants(ns + "row").ToList
            Assert.Equal(2, lstZeilen.Count)
            Assert.Equal("Verfahren", lstZeilen(0).Descendants(ns + "t").First.Value)
            Dim lstZellen = lstZeilen(1).Elements(ns + "c").ToList
            Assert.Equal("12/26", lstZellen(0).Value)
            Assert.Equal("1", lstZellen(2).Attribute("s").Value)
            Assert.Equal(Date.Today, Date.FromOADate(CDbl(lstZellen(2).Value)))
            Assert.Equal("Aktenstudium", lstZellen(4).Value)
            ' kurzer Lauf: eine Minute wird auf einen Takt von 15 Minuten aufgerundet, 60 €
            Assert.Equal(60D, Decimal.Parse(lstZellen(8).Value, Globalization.CultureInfo.InvariantCulture))
            Assert.Equal("2", lstZellen(8).Attribute("s").Value)
            XDocument.Load(zip.GetEntry("xl/styles.xml").Open)
        End Using
    End Sub

    <Fact>
    Public Sub Verfahren_anlegen_Eintrag_nachtragen_reaktivieren_bearbeiten_und_loeschen()
        Testumgebung.Ausfuehren(Sub()
                                    ZalsaZo.Programm.strOrdner = strOrdner
                                    Einsteiger.An = True
                                    Using frm As New ZalsaZo.frmZeiterfassung
                                        frm.Show()
                                        Application.DoEvents()
                                        ' die Einsteiger-Karte führt zum ersten Verfahren
                                        Dim karte = Testumgebung.Feld(Of LawSchrittkarte)(frm, "karte")
                                        Assert.True(karte.Visible)
                                        Assert.Equal("Verfahren anlegen", karte.Titel)
                                        ' neues Verfahren
                                        Testumgebung.Bedienen(Of ZalsaZo.frmVerfahren)(Sub(f)
                                                                                          Testumgebung.Feld(Of ComboBox)(f, "txtZeichen").Text = "3/26"
                                                                                          Testumgebung.Feld(Of ComboBox)(f, "txtMandant").Text = "Weber"
                                                                                          Testumgebung.Feld(Of TextBox)(f, "txtSatz1").Text = "180"
                                                                                          Testumgebung.Feld(Of TextBox)(f, "txtTakt").Text = "6"
                                                                                          Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                                      End Sub)
                                        Testumgebung.Feld(Of Button)(frm, "btnNeu").PerformClick()
                                        Dim v As clsZeitVerfahren = clsZeitStand.Lesen(strOrdner).Verfahren.Single
                                        Assert.Equal("Weber", v.Mandant)
                                        Assert.NotEqual("Verfahren anlegen", karte.Titel)
                                        ' ändern
                                        Testumgebung.Feld(Of ListView)(frm, "lvVerfahren").Items(0).Selected = True
                                        Testumgebung.Bedienen(Of ZalsaZo.frmVerfahren)(Sub(f)
                                                                                          Testumgebung.Feld(Of ComboBox)(f, "txtMandant").Text = "Weber GmbH"
                                                                                          Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                                      End Sub)
                                        Testumgebung.Feld(Of Button)(frm, "btnAendern").PerformClick()
                                        Assert.Equal("Weber GmbH", clsZeitStand.Lesen(strOrdner).Verfahren.Single.Mandant)
                                        ' das Feld Person gilt für neue Einträge
                                        Dim txtPerson = Testumgebung.Feld(Of TextBox)(frm, "txtPerson")
                                        txtPerson.Focus()
                                        txtPerson.Text = "Dr. Berg"
                                        Testumgebung.Feld(Of Button)(frm, "btnNeu").Focus()
                                        Application.DoEvents()
                                        ' Eintrag nachtragen: 1:04 im 6-Minuten-Takt = 1:06 zu 180 € = 198 €
                                        Testumgebung.Bedienen(Of ZalsaZo.frmEintrag)(Sub(f)
                                                                                        Testumgebung.Feld(Of ComboBox)(f, "cboTaetigkeit").Text = "Schriftsatz"
                                                                                        Testumgebung.Feld(Of TextBox)(f, "txtStunden").Text = "1"
                                                                                        Testumgebung.Feld(Of TextBox)(f, "txtMinuten").Text = "4"
                                                                                        Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                                    End Sub)
                                        Testumgebung.Feld(Of Button)(frm, "btnNachtragen").PerformClick()
                                        Dim e As clsZeitEintrag = clsZeitStand.Lesen(strOrdner).Eintraege(v.Id).Single
                                        Assert.Equal(66, e.AbrechenbareMinuten)
                                        Assert.Equal("Dr. Berg", e.Person)
                                        Assert.Equal(198D, e.Betrag)
                                        ' abgerechnet (wie durch die Übernahme in RVG premium) und wieder aktiviert
                                        Call New clsZeitJournal(strOrdner, "rvg").Eintrag_uebertragen(e.Id, "Rechnung vom 02.03.2026")
                                        Testumgebung.Aufrufen(frm, "Neu_lesen")
                                        Dim lvE = Testumgebung.Feld(Of ListView)(frm, "lvEintraege")
                                        lvE.Items(0).Selected = True
                                        Testumgebung.Feld(Of Button)(frm, "btnAktivieren").PerformClick()
                                        Assert.Single(clsZeitStand.Lesen(strOrdner).Offene_Eintraege(v.Id))
                                        ' bearbeiten und löschen
                                        lvE.Items(0).Selected = True
                                        Testumgebung.Bedienen(Of ZalsaZo.frmEintrag)(Sub(f)
                                                                                        Testumgebung.Feld(Of TextBox)(f, "txtMinuten").Text = "30"
                                                                                        Testumgebung.Feld(Of Button)(f, "btnOK").PerformClick()
                                                                                    End Sub)
                                        Testumgebung.Feld(Of Button)(frm, "btnBearbeiten").PerformClick()
                                        Assert.Equal(90, clsZeitStand.Lesen(strOrdner).Eintraege(v.Id).Single.Minuten)
                                        lvE.Items(0).Selected = True
                                        Testumgebung.Feld(Of Button)(frm, "btnEintragLoeschen").PerformClick()
                                        Assert.Empty(clsZeitStand.Lesen(strOrdner).Eintraege(v.Id))
                                        ' das Verfahren löschen
                                        Testumgebung.Feld(Of Button)(frm, "btnVerfahrenLoeschen").PerformClick()
                                        Assert.Empty(clsZeitStand.Lesen(strOrdner).Verfahren)
                                        frm.Close()
                                    End Using
                                End Sub)
    End Sub

    <Fact>
    Public Sub Mini_Fenster_beendet_die_Zeit_Verwerfen_und_Ordner_nicht_erreichbar()
        Testumgebung.Ausfuehren(Sub()
                                    ZalsaZo.Programm.strOrdner = strOrdner
                                    Dim v As New clsZeitVerfahren With {.Zeichen = "8/26", .Mandant = "Klein", .Stundensatz1 = 150D}
                                    Call New clsZeitJournal(strOrdner, Environment.UserName).Verfahren_speichern(v)
                                    Using frm As New ZalsaZo.frmZeiterfassung
                                        frm.Show()
                                        Application.DoEvents()
                                        Zeile_klicken(frm, Testumgebung.Feld(Of ListView)(frm, "lvVerfahren"), 5)
                                        ' Verkleinert zeigt das Programm bei laufender Zeit das Mini-Fenster (unter Xvfb ohne
                                        ' Fenstermanager wird nicht verkleinert, daher hier direkt); ein Rechtsklick beendet die Zeit.
                                        Dim frmKlein = Testumgebung.Feld(Of ZalsaZo.frmMini)(frm, "frmKlein")
                                        frmKlein.Zeigen("8/26")
                                        Assert.True(frmKlein.Visible)
                                        Testumgebung.Aufrufen(frmKlein, "Maus_hoch", frmKlein, New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
                                        Assert.False(clsZeitStand.Lesen(strOrdner).Eintraege(v.Id).Single.Laeuft)
                                        ' die erfasste Zeit verwerfen
                                        Testumgebung.Feld(Of Button)(frm, "btnVerwerfen").PerformClick()
                                        Assert.Empty(clsZeitStand.Lesen(strOrdner).Eintraege(v.Id))
                                        ' der Ordner ist nicht mehr erreichbar: der Hinweis erscheint
                                        Dim strDatei As String = Path.Combine(strOrdner, "keinOrdner")
                                        File.WriteAllText(strDatei, "")
                                        ZalsaZo.Programm.strOrdner = strDatei
                                        Testumgebung.Aufrufen(frm, "Stand_lesen")
                                        Assert.True(Testumgebung.Feld(Of Label)(frm, "lblOrdner").Visible)
                                        ZalsaZo.Programm.strOrdner = strOrdner
                                        frm.Close()
                                    End Using
                                End Sub)
    End Sub

    <Fact>
    Public Sub Neues_Verfahren_aus_einer_Rechnung_vorschlagen()
        Dim strRechnungen As String = Path.Combine(strOrdner, "Rechnungen")
        Directory.CreateDirectory(strRechnungen)
        File.WriteAllLines(Path.Combine(strRechnungen, "44-26.lsr"), {"$Geschäftszeichen$", "44/26", "$Kaeufer$", "Alpha GmbH", "Abteilung Recht"}, Text.Encoding.Default)
        Testumgebung.Ausfuehren(Sub()
                                    Const bf = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
                                    GetType(ZalsaZo.Programm).GetField("strRechnungsordner", bf).SetValue(Nothing, strRechnungen)
                                    GetType(ZalsaZo.Programm).GetMethod("Vorschlaege_lesen", bf).Invoke(Nothing, Nothing)
                                    Using f As New ZalsaZo.frmVerfahren(New clsZeitStand, Nothing)
                                        f.Show()
                                        Testumgebung.Feld(Of TextBox)(f, "txtSuche").Text = "alpha"
                                        Dim lst = Testumgebung.Feld(Of ListBox)(f, "lstTreffer")
                                        Assert.Equal(1, lst.Items.Count)
                                        lst.SelectedIndex = 0
                                        Testumgebung.Aufrufen(f, "Treffer_uebernehmen")
                                        Assert.Equal("44/26", Testumgebung.Feld(Of ComboBox)(f, "txtZeichen").Text)
                                        Assert.Equal("Alpha GmbH, Abteilung Recht", Testumgebung.Feld(Of ComboBox)(f, "txtMandant").Text)
                                        f.Close()
                                    End Using
                                End Sub)
    End Sub

    <Fact>
    Public Sub Testaufrufe_aus_der_fuenften_Zeile_der_Lizenzdatei()
        Directory.CreateDirectory(strOrdner)
        strLizenzdatei = Path.Combine(strOrdner, "lizenz.txt")
        lngAufrufe = 12
        Datei_schreiben()
        Dim strZeile As String = File.ReadAllLines(strLizenzdatei)(4)
        Assert.Equal(12, Testaufrufe_lesen(strZeile))
        ' eine veränderte Ziffer besteht die Prüfzahl nicht mehr
        Dim strVeraendert As String = strZeile.Substring(0, 3) & If(strZeile(3) = "7"c, "6", "7") & strZeile.Substring(4)
        Assert.Equal(0, Testaufrufe_lesen(strVeraendert))
        Assert.Equal(0, Testaufrufe_lesen("abc"))
    End Sub
End Class
