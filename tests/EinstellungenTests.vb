Imports System.IO

''' <summary>
''' "Einstellungen" und "Pfadeinstellungen", in die INI geschrieben und beim nächsten Start gelesen; die INI selbst
''' </summary>
Public Class EinstellungenTests

    Private Shared Function Ini() As String
        Return File.ReadAllText(Path.Combine(Testumgebung.Dokumente, "QuanoBexData", "Lokal", "LAW_RVGpremium.ini"))
    End Function

    <Fact>
    Public Sub Einstellungen_werden_gespeichert_und_wieder_gelesen()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Testumgebung.Bedienen(Of frmEinstellungen)(Sub(f)
                                                                                   f.txtStundensatz.Text = "275,00"
                                                                                   f.txtSchrittweite.Text = "5"
                                                                                   f.rbOpenOffice.Checked = True
                                                                                   f.txtZfname.Text = "Kanzlei Muster"
                                                                                   f.txtZfStrasse.Text = "Hauptstraße 1"
                                                                                   f.txtZfPLZ.Text = "12345"
                                                                                   f.txtZfOrt.Text = "Musterstadt"
                                                                                   f.txtZfUStId.Text = "DE123456789"
                                                                                   f.txtZfSteuernummer.Text = "12/345/67890"
                                                                                   f.txtZfIban.Text = "DE02120300000000202051"
                                                                                   f.txtZfBic.Text = "BYLADEM1001"
                                                                                   f.txtZfKontoInhaber.Text = "Max Muster"
                                                                                   f.cmdOK.PerformClick()
                                                                               End Sub)
                                    frm.ToolStripEinstellungen.PerformClick()
                                    Assert.True(frm.Enabled)
                                    Dim strIni As String = Ini()
                                    Assert.Contains("Zeithonorar=275", strIni)
                                    Assert.Contains("Schrittweite=5", strIni)
                                    Assert.Contains("Ausgabe=oo", strIni)
                                    Assert.Contains("Strasse=Hauptstraße 1", strIni)
                                    ' Der nächste Start liest die Werte aus der INI.
                                    modVariablen.decStundensatz = 0
                                    modVariablen.ZF_Strasse = ""
                                    Assert.True((New clsGrundeinstellungen).Konstanten_festlegen)
                                    Assert.Equal(275D, modVariablen.decStundensatz)
                                    Assert.Equal(5D, modVariablen.decSchrittweite)
                                    Assert.Equal("oo", modVariablen.strAuswahlTextverarbeitung)
                                    Assert.Equal("Hauptstraße 1", modVariablen.ZF_Strasse)
                                End Sub)
        Testumgebung.Daten_zuruecksetzen()
    End Sub

    <Fact>
    Public Sub INI_Rundreise_mit_Pfaden_und_Auslagensaetzen()
        Testumgebung.Ausfuehren(Sub()
                                    Testumgebung.Hauptfenster_oeffnen()
                                    Dim objGrund As New clsGrundeinstellungen
                                    Assert.True(objGrund.Konstanten_speichern)
                                    Dim strErste As String = Ini()
                                    ' Leere Pfade der ausgelieferten INI sind jetzt die vollen Ordner unter Common Documents.
                                    Assert.Contains("Pfadsystemdateien=" & Testumgebung.Dokumente, strErste)
                                    Assert.Contains("2021_km=0,42", strErste)
                                    Assert.True(objGrund.Konstanten_festlegen)
                                    Assert.True(objGrund.Konstanten_speichern)
                                    Assert.Equal(strErste, Ini())
                                End Sub)
        Testumgebung.Daten_zuruecksetzen()
    End Sub

    <Fact>
    Public Sub Pfad_der_E_Rechnungen_waehlen_und_speichern()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    Dim strVorher As String = modVariablen.strERechnungsPfad
                                    Testumgebung.Bedienen(Of frmPfadEinstellungen)(Sub(f)
                                                                                       ' Im Ordnerdialog den angebotenen Ordner bestätigen
                                                                                       Testumgebung.Ordner_bestaetigen()
                                                                                       f.btnERechnungsPfad.PerformClick()
                                                                                       f.cmdOK.PerformClick()
                                                                                   End Sub)
                                    frm.ToolStripMenuItemPfadeinstellungen.PerformClick()
                                    ' Der gewählte Ordner kommt mit abschließendem Trenner zurück und steht in der INI.
                                    Assert.Equal(strVorher.Replace("\", "/"), modVariablen.strERechnungsPfad.Replace("\", "/"))
                                    Assert.EndsWith("\", modVariablen.strERechnungsPfad)
                                    Assert.Contains("Pfaderech=" & modVariablen.strERechnungsPfad & vbLf, Ini())
                                End Sub)
        Testumgebung.Daten_zuruecksetzen()
    End Sub
End Class
