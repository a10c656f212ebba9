Imports System.IO
Imports System.Text

''' <summary>
''' "Adressbuch": ins Adressbuch, auswählen und suchen, löschen, Import alter Adressdateien
''' </summary>
Public Class AdressbuchTests

    ''' <summary>
    ''' Eine alte Adressdatei: Sätze zu 1437 Byte, Felder an festen Stellen mit 7-Bit-Längenpräfix.
    ''' </summary>
    Private Shared Function Altdatei(ParamArray saetze()() As String) As String
        Dim intStellen() As Integer = {4, 35, 66, 117, 148, 179, 280, 381, 482, 683, 784, 935, 1186}
        Dim ba(saetze.Length * 1437 - 1) As Byte
        For s As Integer = 0 To saetze.Length - 1
            For f As Integer = 0 To saetze(s).Length - 1
                Dim bytText() As Byte = Encoding.UTF8.GetBytes(saetze(s)(f))
                Dim i As Integer = s * 1437 + intStellen(f)
                Dim n As Integer = bytText.Length
                Do
                    ba(i) = CByte((n And &H7F) Or If(n > &H7F, &H80, 0))
                    n >>= 7
                    i += 1
                Loop While n > 0
                Array.Copy(bytText, 0, ba, i, bytText.Length)
            Next
        Next
        Dim strDatei As String = Path.Combine(Testumgebung.Dokumente, "adressen_alt.dat")
        File.WriteAllBytes(strDatei, ba)
        Return strDatei
    End Function

    <Fact>
    Public Sub Alte_Adressdatei_wird_gelesen()
        Dim strDatei As String = Altdatei(
            {"Mandant", "Frau", "Sehr geehrte Frau Dr. Berger,", "Dr.", "Eva", "Berger", "Lindenweg 3", "CH-4123 Allschwil", "Telefon: 0761 123" & vbCrLf & "Handy: 0171 9", "eva@example.org", "", "Bank: Sparkasse" & vbCrLf & "Konto: DE11" & vbCrLf & "BLZ: 680 501 01", "Notiz"},
            {"", "", "Sehr geehrte Damen und Herren,", "", "", "Muster GmbH", "Hafen 1", "Hamburg", "", "", "", "BLZ: HASPDEHHXXX", ""},
            {"", "", "", "", "", "", "", "", "", "", "", "", ""})
        Assert.True(modAdressbuch.Ist_Altdatei(strDatei))
        Dim lst = modAdressbuch.Altdaten_lesen(strDatei)
        Assert.Equal(2, lst.Count)
        With lst(0)
            Assert.Equal("Frau", .Anrede)
            Assert.Equal("CH-4123", .PLZ)
            Assert.Equal("Allschwil", .Ort)
            Assert.Equal("0761 123", .Telefon)
            Assert.Equal("0171 9", .Mobil)
            Assert.Equal("Sparkasse (BLZ 680 501 01)", .Bank)
            Assert.Equal("DE11", .IBAN)
            Assert.False(.BriefanredeAngepasst)
        End With
        With lst(1)
            Assert.Equal("Firma", .Anrede)
            Assert.Equal("", .PLZ)
            Assert.Equal("Hamburg", .Ort)
            Assert.Equal("HASPDEHHXXX", .BIC)
        End With
    End Sub

    <Fact>
    Public Sub Ins_Adressbuch_auswaehlen_importieren_und_loeschen()
        Dim strDatei As String = Altdatei({"", "Herr", "", "", "Karl", "Alt", "Weg 1", "10115 Berlin", "", "", "", "", ""})
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    ' Verfahrensdaten zeigen, wie der Umschalter über dem Baum
                                    frm.ts_Gebuehr_Verfahrensdaten.PerformClick()
                                    frm.cboAnrede.SelectedItem = "Frau"
                                    frm.txtKaeufer_Name.Text = "Muster"
                                    frm.txtKaeufer_Vorname.Text = "Anna"
                                    frm.txtKaeufer_Strasse.Text = "Hauptstraße 1"
                                    frm.txtKaeufer_PLZ.Text = "12345"
                                    frm.txtKaeufer_Ort.Text = "Musterstadt"
                                    ' Ins Adressbuch: der Dialog ist mit dem Empfänger vorbelegt.
                                    Testumgebung.Bedienen(Of frmAdressbuch)(Sub(f)
                                                                                f.cmdSpeichern.PerformClick()
                                                                                f.cmdUebernehmen.PerformClick()
                                                                            End Sub)
                                    frm.frEmpfaenger.Controls.OfType(Of Button).Single(Function(b) b.Text = "Ins Adressbuch").PerformClick()
                                    Assert.True(File.Exists(modAdressbuch.Adressbuch_Datei()), String.Join(" | ", Testumgebung.Meldungen))
                                    Assert.Contains("Muster", File.ReadAllText(modAdressbuch.Adressbuch_Datei()))

                                    ' Neue Rechnung, Empfänger aus dem Adressbuch wählen; dazu die alte Datei importieren
                                    frm.ToolStripButtonNeu.PerformClick()
                                    frm.ts_Gebuehr_Verfahrensdaten.PerformClick()
                                    Assert.Equal("", frm.txtKaeufer_Name.Text)
                                    Testumgebung.Bedienen(Of frmAdressbuch)(Sub(f)
                                                                                Testumgebung.Datei_waehlen(strDatei)
                                                                                f.cmdImport.PerformClick()
                                                                                f.txtSuche.Text = "Musterst"
                                                                                Assert.Equal(1, f.lvAdressen.Items.Count)
                                                                                f.lvAdressen.Items(0).Selected = True
                                                                                f.cmdUebernehmen.PerformClick()
                                                                            End Sub)
                                    frm.frEmpfaenger.Controls.OfType(Of Button).Single(Function(b) b.Text = "&Adressbuch …").PerformClick()
                                    Assert.Equal("Muster", frm.txtKaeufer_Name.Text)
                                    Assert.Equal("Hauptstraße 1", frm.txtKaeufer_Strasse.Text)
                                    Assert.Equal(2, modAdressbuch.Adressen_laden().Count)

                                    ' Geänderte Adresse beim Wechsel speichern: markiert bleibt der angeklickte Eintrag, und den löscht "Löschen"
                                    Testumgebung.Bedienen(Of frmAdressbuch)(Sub(f)
                                                                                f.lvAdressen.Items.Cast(Of ListViewItem).Single(Function(i) i.Text.Contains("Muster")).Selected = True
                                                                                f.txtOrt.Text = "Neustadt"
                                                                                Testumgebung.Antworten.Enqueue(DialogResult.Yes)
                                                                                f.lvAdressen.Items.Cast(Of ListViewItem).Single(Function(i) i.Text.Contains("Alt")).Selected = True
                                                                                Assert.Contains("Alt", f.lvAdressen.SelectedItems(0).Text)
                                                                                Assert.Equal("Berlin", f.txtOrt.Text)
                                                                                Testumgebung.Antworten.Enqueue(DialogResult.Yes)
                                                                                f.cmdLoeschen.PerformClick()
                                                                                f.Close()
                                                                            End Sub)
                                    frm.frEmpfaenger.Controls.OfType(Of Button).Single(Function(b) b.Text = "&Adressbuch …").PerformClick()
                                    Assert.Equal({"Muster Neustadt"}, modAdressbuch.Adressen_laden().Select(Function(a) a.Name & " " & a.Ort).ToArray)
                                End Sub)
    End Sub
End Class
