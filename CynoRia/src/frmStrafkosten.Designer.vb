Partial Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStrafkosten))
        Me.ToolStripMenuMain = New CynoRia.LawMenue()
        Me.ToolStripMenuItemDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOeffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMusterrechnung = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemSpeichernRechnung = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSpeichernUnter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSpeichernMusterrechnung = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAusschneiden = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemKopieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEinfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRechnungErstellen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemStandardbriefkopf_Menue = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemVorschau_Menue = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMandatsverwaltung = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparatorPKH_Menue = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPKHAntrag_Menue = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExtras = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAdressherkunft = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemTextbausteinverwaltung = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEinstellungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPfadeinstellungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemVorlageBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemVorlageAuswaehlen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRVGVersionAuswaehlen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHilfe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemInhalt = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMain = New CynoRia.LawLeiste()
        Me.ToolStripButtonNeu = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownMuster = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemMusterOeffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMusterSpeichern = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButtonOeffnen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSpeichern = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonRechnung = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripMenuItemStandardbriefkopf = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemInOffenesDokumentEinfuegen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemVorschau = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparatorPKH = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPKHAntrag = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonAdressherkunft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonTextbausteinverwaltung = New System.Windows.Forms.ToolStripButton()
        Me.tsBriefkopfBearbeiten = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButtonVorlageAender = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBoxVorlageAendern = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButtonMandatsverwaltung = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripEinstellungen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonHilfe = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_Platzhalter = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonRVG = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemRVG2025 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRVG2021 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRVG2013 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRVG2004 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButtonUSteuersatz = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemUStTitel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparatorUSt1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemUSt19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemUSt16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemUStKlein = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemUStAusland = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparatorUSt2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemUStEinstellungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tslblUSt = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainerMain = New System.Windows.Forms.SplitContainer()
        Me.panelVerfahrensdaten = New System.Windows.Forms.Panel()
        Me.frAdresse = New CynoRia.LawRahmen()
        Me.frAbrechnung = New CynoRia.LawRahmen()
        Me.frVerguetungKarte = New CynoRia.LawRahmen()
        Me.frRechnungsartKarte = New CynoRia.LawRahmen()
        Me.lblRNZeile = New System.Windows.Forms.Label()
        Me.lblVorsteuerZeile = New System.Windows.Forms.Label()
        Me.frEmpfaenger = New CynoRia.LawRahmen()
        Me.lblAnrede = New System.Windows.Forms.Label()
        Me.cboAnrede = New System.Windows.Forms.ComboBox()
        Me.lblTitel = New System.Windows.Forms.Label()
        Me.txtKaeufer_Titel = New System.Windows.Forms.TextBox()
        Me.lblZusatz = New System.Windows.Forms.Label()
        Me.txtKaeufer_Zusatz = New System.Windows.Forms.TextBox()
        Me.chkBriefanredeAnpassen = New System.Windows.Forms.CheckBox()
        Me.lblPartei1 = New System.Windows.Forms.Label()
        Me.txtPartei1 = New System.Windows.Forms.TextBox()
        Me.lblPartei2 = New System.Windows.Forms.Label()
        Me.txtPartei2 = New System.Windows.Forms.TextBox()
        Me.cmdPKHErklaerungen = New CynoRia.LawSchaltflaeche()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtKaeufer_Vorname = New System.Windows.Forms.TextBox()
        Me.lblVorname = New System.Windows.Forms.Label()
        Me.chkLeistungszeitraum = New System.Windows.Forms.CheckBox()
        Me.cmdFaellig_plus1Monat = New CynoRia.LawSchaltflaeche()
        Me.cmdFaellig_plus21 = New CynoRia.LawSchaltflaeche()
        Me.cmdFaellig_plus14 = New CynoRia.LawSchaltflaeche()
        Me.dtpLeistungsdatumBis = New System.Windows.Forms.DateTimePicker()
        Me.dtpFaelligkeit = New System.Windows.Forms.DateTimePicker()
        Me.dtpLeistungsdatumVon = New System.Windows.Forms.DateTimePicker()
        Me.txtAdresse = New System.Windows.Forms.TextBox()
        Me.txtKaeufer_Ort = New System.Windows.Forms.TextBox()
        Me.txtKaeufer_PLZ = New System.Windows.Forms.TextBox()
        Me.txtKaeufer_Strasse = New System.Windows.Forms.TextBox()
        Me.txtKaeufer_Name = New System.Windows.Forms.TextBox()
        Me.txtBriefanrede = New System.Windows.Forms.TextBox()
        Me.txtAdressat = New System.Windows.Forms.TextBox()
        Me.txtGeschaeftszeichzenEmpfaenger = New System.Windows.Forms.TextBox()
        Me.txtGeschaeftszeichen = New System.Windows.Forms.TextBox()
        Me.lblAdresseManuell = New System.Windows.Forms.Label()
        Me.lblKaeufer_Ort = New System.Windows.Forms.Label()
        Me.lblKaeufer_PLZ = New System.Windows.Forms.Label()
        Me.lblKaeufer_Strasse = New System.Windows.Forms.Label()
        Me.lblKaufer_name = New System.Windows.Forms.Label()
        Me.lblBriefanrede = New System.Windows.Forms.Label()
        Me.lblLeistungsdatumVon = New System.Windows.Forms.Label()
        Me.lblFaelligkeit = New System.Windows.Forms.Label()
        Me.lblAdresskuerzel = New System.Windows.Forms.Label()
        Me.lblGeschaeftszeichenEmpfaenger = New System.Windows.Forms.Label()
        Me.lblGeschäftszeichen = New System.Windows.Forms.Label()
        Me.frRechnungsnummer = New System.Windows.Forms.Panel()
        Me.optRNaus = New System.Windows.Forms.RadioButton()
        Me.txtRNmanuell = New System.Windows.Forms.TextBox()
        Me.optRNmanuell = New System.Windows.Forms.RadioButton()
        Me.txtRNautomatisch = New System.Windows.Forms.TextBox()
        Me.optRNautomatisch = New System.Windows.Forms.RadioButton()
        Me.frVorsteuerabzug = New System.Windows.Forms.Panel()
        Me.optVorsteuer = New System.Windows.Forms.RadioButton()
        Me.optKeineVorsteuer = New System.Windows.Forms.RadioButton()
        Me.frRechnungsart = New System.Windows.Forms.Panel()
        Me.optVorschussrechnung = New System.Windows.Forms.RadioButton()
        Me.opt464bStPO = New System.Windows.Forms.RadioButton()
        Me.opt55RVGVorschuss = New System.Windows.Forms.RadioButton()
        Me.opt55RVG = New System.Windows.Forms.RadioButton()
        Me.opt55RVGPKH = New System.Windows.Forms.RadioButton()
        Me.opt11RVG = New System.Windows.Forms.RadioButton()
        Me.optRechnung = New System.Windows.Forms.RadioButton()
        Me.frVerguetungsart = New System.Windows.Forms.Panel()
        Me.optPKH = New System.Windows.Forms.RadioButton()
        Me.optPflichtverteidiger = New System.Windows.Forms.RadioButton()
        Me.optWahlanwalt = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tvTreeView = New CynoRia.LawBaum()
        Me.ImageListTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelTreeViewToolStrip = New System.Windows.Forms.Panel()
        Me.ToolStripTreeView = New CynoRia.LawUmschalter()
        Me.ts_Gebuhr_GebuehrenundAuslagen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_Gebuehr_Verfahrensdaten = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainerBerechnung = New System.Windows.Forms.SplitContainer()
        Me.PicBoxLogo = New System.Windows.Forms.PictureBox()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.lvAuswahl2 = New System.Windows.Forms.ListView()
        Me.gebuehr = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.www = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tsGemeinsamerWert = New CynoRia.LawBand()
        Me.tslblGemeinsamerWert = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtGemeinsamerWert = New System.Windows.Forms.ToolStripTextBox()
        Me.tslblGemeinsamerWertEuro = New System.Windows.Forms.ToolStripLabel()
        Me.lblRechnungGesamt = New CynoRia.LawPille()
        Me.PanelBerechnung = New System.Windows.Forms.Panel()
        Me.panelAuslagen = New System.Windows.Forms.Panel()
        Me.fr7007 = New CynoRia.LawRahmen()
        Me.cmd7007_Begruendung = New CynoRia.LawSchaltflaeche()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmd7007_verwerfen = New CynoRia.LawSchaltflaeche()
        Me.lbl7007_Titel = New System.Windows.Forms.Label()
        Me.lbl7007 = New System.Windows.Forms.Label()
        Me.txt7007_Betrag = New System.Windows.Forms.TextBox()
        Me.frVorschuesse = New CynoRia.LawRahmen()
        Me.txtVorschuss_Betrag = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtVorschuss_Summe = New System.Windows.Forms.TextBox()
        Me.lvVorschuss = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdVorschussAendern = New CynoRia.LawSchaltflaeche()
        Me.cmdVorschussHinzufuegen = New CynoRia.LawSchaltflaeche()
        Me.lblVorschuss_Betrag = New System.Windows.Forms.Label()
        Me.cmdVorschussLoeschen = New CynoRia.LawSchaltflaeche()
        Me.txtVorschuss_Bezeichnung = New System.Windows.Forms.TextBox()
        Me.cmdVorschuesse_verwerfen = New CynoRia.LawSchaltflaeche()
        Me.lbl_Vorschuss_Bezeichnung = New System.Windows.Forms.Label()
        Me.ColumnHeaderVDatum = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderVNummer = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderVArt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblVorschuss_Nummer = New System.Windows.Forms.Label()
        Me.txtVorschuss_Nummer = New System.Windows.Forms.TextBox()
        Me.lblVorschuss_Datum = New System.Windows.Forms.Label()
        Me.lblVorschuss_Hinweis = New System.Windows.Forms.Label()
        Me.dtpVorschuss_Datum = New System.Windows.Forms.DateTimePicker()
        Me.lblVorschuss_Zweck = New System.Windows.Forms.Label()
        Me.optVorschuss_Verguetung = New System.Windows.Forms.RadioButton()
        Me.txtVorschuss_Satz = New System.Windows.Forms.TextBox()
        Me.lblVorschuss_Prozent = New System.Windows.Forms.Label()
        Me.optVorschuss_Durchlaufend = New System.Windows.Forms.RadioButton()
        Me.frVerguetungsvereinbarung = New CynoRia.LawRahmen()
        Me.txtVerguetungvereinbarungInsgesamt = New System.Windows.Forms.TextBox()
        Me.lblVereinbarung_insgesamt = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtZeitverguetung_Stundensatz = New System.Windows.Forms.TextBox()
        Me.txtZeitverguetung_Minuten = New System.Windows.Forms.TextBox()
        Me.lblZeitverguetung_Summe = New System.Windows.Forms.Label()
        Me.txtZeitverguetung_Summe = New System.Windows.Forms.TextBox()
        Me.lvZeitverguetung = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdZeitverguetungAendern = New CynoRia.LawSchaltflaeche()
        Me.cmdZeitverguetungHinzufügen = New CynoRia.LawSchaltflaeche()
        Me.lblZeitverguetung_Stundensatz = New System.Windows.Forms.Label()
        Me.txtZeitverguetung_Stunden = New System.Windows.Forms.TextBox()
        Me.lblZeitverguetung_Dauer = New System.Windows.Forms.Label()
        Me.cmdZeitverguetungLoeschen = New CynoRia.LawSchaltflaeche()
        Me.cmdAusZeiterfassung = New CynoRia.LawSchaltflaeche()
        Me.txtZeitverguetung_Beschreibung = New System.Windows.Forms.ComboBox()
        Me.cmdTaetigkeitenBearbeiten = New CynoRia.LawSchaltflaeche()
        Me.optVerguetungsvereinbarung_3a = New System.Windows.Forms.RadioButton()
        Me.optGebuehrenvereinbarung_34 = New System.Windows.Forms.RadioButton()
        Me.lblVereinbarung_Bezeichnung = New System.Windows.Forms.Label()
        Me.txtVereinbarung_Bezeichnung = New System.Windows.Forms.TextBox()
        Me.hwZeitnachweis = New CynoRia.LawHinweis()
        Me.lblZeitverguetung_Beschreibung = New System.Windows.Forms.Label()
        Me.lblZeitverguetung_Titel = New System.Windows.Forms.Label()
        Me.txtPauschalverguetung_Betrag = New System.Windows.Forms.TextBox()
        Me.txtPauschalverguetung_Erlaeuterung = New System.Windows.Forms.TextBox()
        Me.lblPauschalverguetung_Erlaeuterung = New System.Windows.Forms.Label()
        Me.lblPauschalverguetung_Titel = New System.Windows.Forms.Label()
        Me.cmdVerguetungsvereinbarung_Verwerfen = New CynoRia.LawSchaltflaeche()
        Me.tsVereinbarung = New CynoRia.LawUmschalter()
        Me.tsbVereinbarungZeit = New System.Windows.Forms.ToolStripButton()
        Me.tsbVereinbarungPauschal = New System.Windows.Forms.ToolStripButton()
        Me.tsbVereinbarungAuslagen = New System.Windows.Forms.ToolStripButton()
        Me.pnlVereinbarungZeit = New System.Windows.Forms.Panel()
        Me.pnlVereinbarungPauschal = New System.Windows.Forms.Panel()
        Me.pnlVereinbarungAuslagen = New System.Windows.Forms.Panel()
        Me.lblZeitverguetung_Datum = New System.Windows.Forms.Label()
        Me.lblZeitverguetung_Takt = New System.Windows.Forms.Label()
        Me.txtZeitverguetung_Takt = New System.Windows.Forms.TextBox()
        Me.lblZeitverguetung_TaktEinheit = New System.Windows.Forms.Label()
        Me.dtpZeitverguetung_Datum = New System.Windows.Forms.DateTimePicker()
        Me.colZeitverguetung_Datum = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblVereinbarteAuslagen_Titel = New System.Windows.Forms.Label()
        Me.lblVereinbarteAuslagen_Bezeichnung = New System.Windows.Forms.Label()
        Me.txtVereinbarteAuslagen_Bezeichnung = New System.Windows.Forms.TextBox()
        Me.lblVereinbarteAuslagen_Betrag = New System.Windows.Forms.Label()
        Me.txtVereinbarteAuslagen_Betrag = New System.Windows.Forms.TextBox()
        Me.lblVereinbarteAuslagen_Anzahl = New System.Windows.Forms.Label()
        Me.txtVereinbarteAuslagen_Anzahl = New System.Windows.Forms.TextBox()
        Me.lblVereinbarteAuslagen_Summe = New System.Windows.Forms.Label()
        Me.txtVereinbarteAuslagen_Summe = New System.Windows.Forms.TextBox()
        Me.cmdVereinbarteAuslagenHinzufuegen = New CynoRia.LawSchaltflaeche()
        Me.cmdVereinbarteAuslagenAendern = New CynoRia.LawSchaltflaeche()
        Me.cmdVereinbarteAuslagenLoeschen = New CynoRia.LawSchaltflaeche()
        Me.lvVereinbarteAuslagen = New System.Windows.Forms.ListView()
        Me.colVereinbarteAuslagen_Bezeichnung = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colVereinbarteAuslagen_Betrag = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colVereinbarteAuslagen_Anzahl = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colVereinbarteAuslagen_Summe = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblVereinbarteAuslagen_Gesamt = New System.Windows.Forms.Label()
        Me.txtVereinbarteAuslagen_Gesamt = New System.Windows.Forms.TextBox()
        Me.chkWeitereAuslagenRVG = New System.Windows.Forms.CheckBox()
        Me.frZeitverguetung = New System.Windows.Forms.GroupBox()
        Me.frPauschalverguetung = New System.Windows.Forms.GroupBox()
        Me.lblPauschalverguetung_Betrag = New System.Windows.Forms.Label()
        Me.frBegruendungAuslagen = New CynoRia.LawRahmen()
        Me.cmdBegruendung_Schließen = New CynoRia.LawSchaltflaeche()
        Me.txtBegruendungAuslagen = New System.Windows.Forms.TextBox()
        Me.cmdBegruendungVerwerfen = New CynoRia.LawSchaltflaeche()
        Me.lblBegruendungAuslagen = New System.Windows.Forms.Label()
        Me.fr7003_7006 = New CynoRia.LawRahmen()
        Me.cmd7003_Begruendung = New CynoRia.LawSchaltflaeche()
        Me.lbl7006_Titel = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lbl7006_SonstigeAuslagen = New System.Windows.Forms.Label()
        Me.txt7006_Betrag = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lbl7004_titel = New System.Windows.Forms.Label()
        Me.txt7004_Betrag = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmd7003_7006_Reiseauslagen_verwerfen = New CynoRia.LawSchaltflaeche()
        Me.lbl7003_titel = New System.Windows.Forms.Label()
        Me.txt7003_Betrag = New System.Windows.Forms.TextBox()
        Me.txt7003_km = New System.Windows.Forms.TextBox()
        Me.gpReisekosten = New System.Windows.Forms.Panel()
        Me.lblAbwesenheitsgeldSumme = New System.Windows.Forms.Label()
        Me.txtAbwesenheitsgeldSumme = New System.Windows.Forms.TextBox()
        Me.lvReisekosten = New System.Windows.Forms.ListView()
        Me.Beschreibung = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Std = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Zuschlag = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Tagegeld = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdBearbeiten = New CynoRia.LawSchaltflaeche()
        Me.cmdHinzufuegen = New CynoRia.LawSchaltflaeche()
        Me.chkAuslandszuschlag = New System.Windows.Forms.CheckBox()
        Me.lblAuslandszuschlag = New System.Windows.Forms.Label()
        Me.txtAbwesenheit = New System.Windows.Forms.TextBox()
        Me.lblAbwesenheit = New System.Windows.Forms.Label()
        Me.cmdLoeschen = New CynoRia.LawSchaltflaeche()
        Me.txtReisebeschreibung = New System.Windows.Forms.TextBox()
        Me.lblReisebeschreibung = New System.Windows.Forms.Label()
        Me.lbl7005_Titel = New System.Windows.Forms.Label()
        Me.lbl7003 = New System.Windows.Forms.Label()
        Me.lbl7004 = New System.Windows.Forms.Label()
        Me.fr7000 = New CynoRia.LawRahmen()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtKopienInsgesamt_farbig = New System.Windows.Forms.TextBox()
        Me.txt7000_1d_farbig = New System.Windows.Forms.TextBox()
        Me.txt7000_1c_farbig = New System.Windows.Forms.TextBox()
        Me.txt7000_1b_farbig = New System.Windows.Forms.TextBox()
        Me.txt7000_1a_farbig = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cmd7000_1_Begruendung = New CynoRia.LawSchaltflaeche()
        Me.cmdVerwerfenKopien = New CynoRia.LawSchaltflaeche()
        Me.lbl7000_1_Kopien = New System.Windows.Forms.Label()
        Me.txtKopienInsgesamt = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtKopieKosten = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt7000_1d = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt7000_1c = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt7000_1b = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt7000_1a = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.fr7001_7002 = New CynoRia.LawRahmen()
        Me.chk7001_2_Ermittlungsverfahren = New System.Windows.Forms.CheckBox()
        Me.fr_7001_2_Ermittlungsverfahren = New System.Windows.Forms.GroupBox()
        Me.rb7002_E = New System.Windows.Forms.RadioButton()
        Me.lbl7002_E = New System.Windows.Forms.Label()
        Me.rb7001_E = New System.Windows.Forms.RadioButton()
        Me.lbl7001_E = New System.Windows.Forms.Label()
        Me.txt7001_E = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lbl7001_E_Betrag = New System.Windows.Forms.Label()
        Me.fr7001_2_Hauptsache = New System.Windows.Forms.Panel()
        Me.txt7001 = New System.Windows.Forms.TextBox()
        Me.rb7002 = New System.Windows.Forms.RadioButton()
        Me.lbl7002 = New System.Windows.Forms.Label()
        Me.rb7001 = New System.Windows.Forms.RadioButton()
        Me.lbl7001 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lbl7001_Betrag = New System.Windows.Forms.Label()
        Me.cmd7001_Begruendung = New CynoRia.LawSchaltflaeche()
        Me.cmd7001_7002_Verwerfen = New CynoRia.LawSchaltflaeche()
        Me.frAuslagen_Sonstige = New CynoRia.LawRahmen()
        Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag = New System.Windows.Forms.TextBox()
        Me.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung = New System.Windows.Forms.TextBox()
        Me.lblSonstigeAuslagenNichtsteuerpflichtigBegruendung = New System.Windows.Forms.Label()
        Me.txtSonstigeAuslagenSteuerpflichtigBegruendung = New System.Windows.Forms.TextBox()
        Me.lblSonstigeAuslagenSteuerpflichtigBezeichnung = New System.Windows.Forms.Label()
        Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag = New System.Windows.Forms.TextBox()
        Me.cmdSonstigeAuslagen_Begruendung = New CynoRia.LawSchaltflaeche()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblSonstigeAuslagen_NichtSteuerpflichtig_Titel = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmdSonstigeAuslagen = New CynoRia.LawSchaltflaeche()
        Me.lblSonstigeAuslagen_steuerpflichtig_Titel = New System.Windows.Forms.Label()
        Me.lblSonstigeAuslagenSteuerpflichtig = New System.Windows.Forms.Label()
        Me.lblSonstigeAuslagenNichtSteuerpflichtig = New System.Windows.Forms.Label()
        Me.fr7000_2 = New CynoRia.LawRahmen()
        Me.lbEinArbeitsgang = New System.Windows.Forms.Label()
        Me.txtArbeitsgang = New System.Windows.Forms.TextBox()
        Me.txt7000_2_Arbeitsgang = New System.Windows.Forms.TextBox()
        Me.lbl7000_2_Hinweis = New System.Windows.Forms.Label()
        Me.cmd7000_2_Begruendung = New CynoRia.LawSchaltflaeche()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdDateiversendungverwerfen = New CynoRia.LawSchaltflaeche()
        Me.lbl7000_2_Dateiversendung = New System.Windows.Forms.Label()
        Me.lblDateiversendung = New System.Windows.Forms.Label()
        Me.txtDateiversendung = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt7000_2 = New System.Windows.Forms.TextBox()
        Me.Linie1 = New System.Windows.Forms.Label()
        Me.txtSummeTotal = New System.Windows.Forms.TextBox()
        Me.txtSumme = New System.Windows.Forms.TextBox()
        Me.lblSummeTotal = New System.Windows.Forms.Label()
        Me.lblRegelverguetung = New System.Windows.Forms.Label()
        Me.lblSumme = New System.Windows.Forms.Label()
        Me.dgvGebuehren = New System.Windows.Forms.DataGridView()
        Me.cmsGebuehren = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsPosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsErhoehen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsErniedrigen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAnrechnung = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsNachOben = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsNachUnten = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSeparatorVerschieben = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsLoeschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsBegruendung = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabAngelegenheiten = New System.Windows.Forms.TabControl()
        Me.cmsAngelegenheit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsAngelegenheitUmbenennen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAngelegenheitEntfernen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tpAngelegenheit1 = New System.Windows.Forms.TabPage()
        Me.tpAngelegenheitNeu = New System.Windows.Forms.TabPage()
        Me.ts_Rechnung = New CynoRia.LawLeiste()
        Me.ts_Rechnung_loeschen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparatorVerschieben = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_Rechnung_NachOben = New System.Windows.Forms.ToolStripButton()
        Me.ts_Rechnung_NachUnten = New System.Windows.Forms.ToolStripButton()
        Me.ts_Rechnung_Erniedrigen = New System.Windows.Forms.ToolStripButton()
        Me.ts_Rechnung_Erhoehen = New System.Windows.Forms.ToolStripButton()
        Me.ts_Rechnung_Anrechnung = New System.Windows.Forms.ToolStripButton()
        Me.ts_Rechnung_Auftraggeber = New System.Windows.Forms.ToolStripButton()
        Me.cmsAuftraggeber = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlHinweise = New CynoRia.LawHinweisbereich()
        Me.karteMuster = New CynoRia.LawSchrittkarte()
        Me.karteSchritt1 = New CynoRia.LawSchrittkarte()
        Me.karteSchritt2 = New CynoRia.LawSchrittkarte()
        Me.karteSchritt3 = New CynoRia.LawSchrittkarte()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_Rechnung_Begruendung = New System.Windows.Forms.ToolStripButton()
        Me.lblPflichtverteidigung = New System.Windows.Forms.ToolStripLabel()
        Me.dlgSpeichern = New System.Windows.Forms.SaveFileDialog()
        Me.PanelLabelTop = New System.Windows.Forms.Panel()
        Me.lblKategorie = New System.Windows.Forms.Label()
        Me.ToolStripMenuMain.SuspendLayout()
        Me.ToolStripMain.SuspendLayout()
        CType(Me.SplitContainerMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerMain.Panel1.SuspendLayout()
        Me.SplitContainerMain.Panel2.SuspendLayout()
        Me.SplitContainerMain.SuspendLayout()
        Me.panelVerfahrensdaten.SuspendLayout()
        Me.frAdresse.SuspendLayout()
        Me.frAbrechnung.SuspendLayout()
        Me.frVerguetungKarte.SuspendLayout()
        Me.frRechnungsartKarte.SuspendLayout()
        Me.frEmpfaenger.SuspendLayout()
        Me.frRechnungsnummer.SuspendLayout()
        Me.frVorsteuerabzug.SuspendLayout()
        Me.frRechnungsart.SuspendLayout()
        Me.frVerguetungsart.SuspendLayout()
        Me.PanelTreeViewToolStrip.SuspendLayout()
        Me.ToolStripTreeView.SuspendLayout()
        CType(Me.SplitContainerBerechnung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerBerechnung.Panel1.SuspendLayout()
        Me.SplitContainerBerechnung.Panel2.SuspendLayout()
        Me.SplitContainerBerechnung.SuspendLayout()
        CType(Me.PicBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsGemeinsamerWert.SuspendLayout()
        Me.PanelBerechnung.SuspendLayout()
        Me.panelAuslagen.SuspendLayout()
        Me.fr7007.SuspendLayout()
        Me.frVorschuesse.SuspendLayout()
        Me.frVerguetungsvereinbarung.SuspendLayout()
        Me.frPauschalverguetung.SuspendLayout()
        Me.frBegruendungAuslagen.SuspendLayout()
        Me.fr7003_7006.SuspendLayout()
        Me.gpReisekosten.SuspendLayout()
        Me.fr7000.SuspendLayout()
        Me.fr7001_7002.SuspendLayout()
        Me.fr_7001_2_Ermittlungsverfahren.SuspendLayout()
        Me.fr7001_2_Hauptsache.SuspendLayout()
        Me.frAuslagen_Sonstige.SuspendLayout()
        Me.fr7000_2.SuspendLayout()
        CType(Me.dgvGebuehren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsGebuehren.SuspendLayout()
        Me.tabAngelegenheiten.SuspendLayout()
        Me.cmsAngelegenheit.SuspendLayout()
        Me.ts_Rechnung.SuspendLayout()
        Me.PanelLabelTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripMenuMain
        '
        Me.ToolStripMenuMain.BackColor = System.Drawing.Color.White
        Me.ToolStripMenuMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStripMenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemDatei, Me.ToolStripMenuItemBearbeiten, Me.ToolStripMenuItemRechnungErstellen, Me.ToolStripMenuItemExtras, Me.ToolStripMenuItemHilfe})
        Me.ToolStripMenuMain.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripMenuMain.Name = "ToolStripMenuMain"
        Me.ToolStripMenuMain.Padding = New System.Windows.Forms.Padding(8, 1, 0, 1)
        Me.ToolStripMenuMain.Size = New System.Drawing.Size(1527, 26)
        Me.ToolStripMenuMain.TabIndex = 0
        Me.ToolStripMenuMain.Text = "mnuMain"
        '
        'ToolStripMenuItemDatei
        '
        Me.ToolStripMenuItemDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemNeu, Me.ToolStripMenuItemOeffnen, Me.ToolStripMenuItemMusterrechnung, Me.toolStripSeparator, Me.ToolStripMenuItemSpeichernRechnung, Me.ToolStripMenuItemSpeichernUnter, Me.ToolStripMenuItemSpeichernMusterrechnung, Me.toolStripSeparator1, Me.ToolStripMenuItemBeenden})
        Me.ToolStripMenuItemDatei.Name = "ToolStripMenuItemDatei"
        Me.ToolStripMenuItemDatei.Size = New System.Drawing.Size(59, 24)
        Me.ToolStripMenuItemDatei.Text = "&Datei"
        '
        'ToolStripMenuItemNeu
        '
        Me.ToolStripMenuItemNeu.Image = CType(resources.GetObject("ToolStripMenuItemNeu.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemNeu.Name = "ToolStripMenuItemNeu"
        Me.ToolStripMenuItemNeu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemNeu.Size = New System.Drawing.Size(304, 26)
        Me.ToolStripMenuItemNeu.Text = "&Neu"
        '
        'ToolStripMenuItemOeffnen
        '
        Me.ToolStripMenuItemOeffnen.Image = CType(resources.GetObject("ToolStripMenuItemOeffnen.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemOeffnen.Name = "ToolStripMenuItemOeffnen"
        Me.ToolStripMenuItemOeffnen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemOeffnen.Size = New System.Drawing.Size(304, 26)
        Me.ToolStripMenuItemOeffnen.Text = "Rechnung ö&ffnen"
        '
        'ToolStripMenuItemMusterrechnung
        '
        Me.ToolStripMenuItemMusterrechnung.Image = CType(resources.GetObject("ToolStripMenuItemMusterrechnung.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemMusterrechnung.Name = "ToolStripMenuItemMusterrechnung"
        Me.ToolStripMenuItemMusterrechnung.ShortcutKeyDisplayString = "Strg+M"
        Me.ToolStripMenuItemMusterrechnung.Size = New System.Drawing.Size(304, 26)
        Me.ToolStripMenuItemMusterrechnung.Text = "&Musterrechnung öffnen"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(301, 6)
        '
        'ToolStripMenuItemSpeichernRechnung
        '
        Me.ToolStripMenuItemSpeichernRechnung.Image = CType(resources.GetObject("ToolStripMenuItemSpeichernRechnung.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemSpeichernRechnung.Name = "ToolStripMenuItemSpeichernRechnung"
        Me.ToolStripMenuItemSpeichernRechnung.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemSpeichernRechnung.Size = New System.Drawing.Size(304, 26)
        Me.ToolStripMenuItemSpeichernRechnung.Text = "Rechnung &speichern"
        '
        'ToolStripMenuItemSpeichernUnter
        '
        Me.ToolStripMenuItemSpeichernUnter.Image = CType(resources.GetObject("ToolStripMenuItemSpeichernUnter.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemSpeichernUnter.Name = "ToolStripMenuItemSpeichernUnter"
        Me.ToolStripMenuItemSpeichernUnter.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemSpeichernUnter.Size = New System.Drawing.Size(304, 26)
        Me.ToolStripMenuItemSpeichernUnter.Text = "Rechnung speichern &unter ..."
        '
        'ToolStripMenuItemSpeichernMusterrechnung
        '
        Me.ToolStripMenuItemSpeichernMusterrechnung.Image = CType(resources.GetObject("ToolStripMenuItemSpeichernMusterrechnung.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemSpeichernMusterrechnung.Name = "ToolStripMenuItemSpeichernMusterrechnung"
        Me.ToolStripMenuItemSpeichernMusterrechnung.Size = New System.Drawing.Size(304, 26)
        Me.ToolStripMenuItemSpeichernMusterrechnung.Text = "Musterrechnung spei&chern"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(301, 6)
        '
        'ToolStripMenuItemBeenden
        '
        Me.ToolStripMenuItemBeenden.Image = CType(resources.GetObject("ToolStripMenuItemBeenden.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemBeenden.Name = "ToolStripMenuItemBeenden"
        Me.ToolStripMenuItemBeenden.Size = New System.Drawing.Size(304, 26)
        Me.ToolStripMenuItemBeenden.Text = "&Beenden"
        '
        'ToolStripMenuItemBearbeiten
        '
        Me.ToolStripMenuItemBearbeiten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAusschneiden, Me.ToolStripMenuItemKopieren, Me.ToolStripMenuItemEinfügen})
        Me.ToolStripMenuItemBearbeiten.Name = "ToolStripMenuItemBearbeiten"
        Me.ToolStripMenuItemBearbeiten.Size = New System.Drawing.Size(95, 24)
        Me.ToolStripMenuItemBearbeiten.Text = "&Bearbeiten"
        '
        'ToolStripMenuItemAusschneiden
        '
        Me.ToolStripMenuItemAusschneiden.Image = CType(resources.GetObject("ToolStripMenuItemAusschneiden.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemAusschneiden.Name = "ToolStripMenuItemAusschneiden"
        Me.ToolStripMenuItemAusschneiden.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemAusschneiden.Size = New System.Drawing.Size(237, 26)
        Me.ToolStripMenuItemAusschneiden.Text = "&Ausschneiden"
        '
        'ToolStripMenuItemKopieren
        '
        Me.ToolStripMenuItemKopieren.Image = CType(resources.GetObject("ToolStripMenuItemKopieren.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemKopieren.Name = "ToolStripMenuItemKopieren"
        Me.ToolStripMenuItemKopieren.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemKopieren.Size = New System.Drawing.Size(237, 26)
        Me.ToolStripMenuItemKopieren.Text = "&Kopieren"
        '
        'ToolStripMenuItemEinfügen
        '
        Me.ToolStripMenuItemEinfügen.Image = CType(resources.GetObject("ToolStripMenuItemEinfügen.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemEinfügen.Name = "ToolStripMenuItemEinfügen"
        Me.ToolStripMenuItemEinfügen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemEinfügen.Size = New System.Drawing.Size(237, 26)
        Me.ToolStripMenuItemEinfügen.Text = "&Einfügen"
        '
        'ToolStripMenuItemRechnungErstellen
        '
        Me.ToolStripMenuItemRechnungErstellen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemStandardbriefkopf_Menue, Me.ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue, Me.ToolStripMenuItemVorschau_Menue, Me.ToolStripMenuItemMandatsverwaltung, Me.ToolStripSeparatorPKH_Menue, Me.ToolStripMenuItemPKHAntrag_Menue})
        Me.ToolStripMenuItemRechnungErstellen.Name = "ToolStripMenuItemRechnungErstellen"
        Me.ToolStripMenuItemRechnungErstellen.Size = New System.Drawing.Size(148, 24)
        Me.ToolStripMenuItemRechnungErstellen.Text = "&Rechnung erstellen"
        '
        'ToolStripMenuItemStandardbriefkopf_Menue
        '
        Me.ToolStripMenuItemStandardbriefkopf_Menue.Image = CType(resources.GetObject("ToolStripMenuItemStandardbriefkopf_Menue.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemStandardbriefkopf_Menue.Name = "ToolStripMenuItemStandardbriefkopf_Menue"
        Me.ToolStripMenuItemStandardbriefkopf_Menue.Size = New System.Drawing.Size(321, 26)
        Me.ToolStripMenuItemStandardbriefkopf_Menue.Text = "Rechnung in &Standardbriefkopf"
        '
        'ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue
        '
        Me.ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue.Image = CType(resources.GetObject("ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue.Name = "ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue"
        Me.ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue.Size = New System.Drawing.Size(321, 26)
        Me.ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue.Text = "Rechnung in geöffnetes &Dokument"
        '
        'ToolStripMenuItemVorschau_Menue
        '
        Me.ToolStripMenuItemVorschau_Menue.Image = CType(resources.GetObject("ToolStripMenuItemVorschau_Menue.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemVorschau_Menue.Name = "ToolStripMenuItemVorschau_Menue"
        Me.ToolStripMenuItemVorschau_Menue.Size = New System.Drawing.Size(321, 26)
        Me.ToolStripMenuItemVorschau_Menue.Text = "Rechnungs&vorschau anzeigen"
        '
        'ToolStripMenuItemMandatsverwaltung
        '
        Me.ToolStripMenuItemMandatsverwaltung.Image = CType(resources.GetObject("ToolStripMenuItemMandatsverwaltung.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemMandatsverwaltung.Name = "ToolStripMenuItemMandatsverwaltung"
        Me.ToolStripMenuItemMandatsverwaltung.Size = New System.Drawing.Size(321, 26)
        Me.ToolStripMenuItemMandatsverwaltung.Text = "&Mandat manuell und Rechnung"
        '
        'ToolStripSeparatorPKH_Menue
        '
        Me.ToolStripSeparatorPKH_Menue.Name = "ToolStripSeparatorPKH_Menue"
        Me.ToolStripSeparatorPKH_Menue.Size = New System.Drawing.Size(318, 6)
        '
        'ToolStripMenuItemPKHAntrag_Menue
        '
        Me.ToolStripMenuItemPKHAntrag_Menue.Enabled = False
        Me.ToolStripMenuItemPKHAntrag_Menue.Image = CType(resources.GetObject("ToolStripMenuItemPKHAntrag_Menue.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemPKHAntrag_Menue.Name = "ToolStripMenuItemPKHAntrag_Menue"
        Me.ToolStripMenuItemPKHAntrag_Menue.Size = New System.Drawing.Size(321, 26)
        Me.ToolStripMenuItemPKHAntrag_Menue.Text = "Antrag auf Festsetzung der &PKH-Vergütung (§ 55 RVG)"
        '
        'ToolStripMenuItemExtras
        '
        Me.ToolStripMenuItemExtras.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAdressherkunft, Me.ToolStripMenuItemTextbausteinverwaltung, Me.ToolStripMenuItemEinstellungen, Me.ToolStripMenuItemPfadeinstellungen, Me.ToolStripMenuItemVorlageBearbeiten, Me.ToolStripMenuItemVorlageAuswaehlen, Me.ToolStripMenuItemRVGVersionAuswaehlen})
        Me.ToolStripMenuItemExtras.Name = "ToolStripMenuItemExtras"
        Me.ToolStripMenuItemExtras.Size = New System.Drawing.Size(62, 24)
        Me.ToolStripMenuItemExtras.Text = "E&xtras"
        '
        'ToolStripMenuItemAdressherkunft
        '
        Me.ToolStripMenuItemAdressherkunft.Image = CType(resources.GetObject("ToolStripMenuItemAdressherkunft.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemAdressherkunft.Name = "ToolStripMenuItemAdressherkunft"
        Me.ToolStripMenuItemAdressherkunft.Size = New System.Drawing.Size(248, 26)
        Me.ToolStripMenuItemAdressherkunft.Text = "&Adressbuch ..."
        '
        'ToolStripMenuItemTextbausteinverwaltung
        '
        Me.ToolStripMenuItemTextbausteinverwaltung.Image = CType(resources.GetObject("ToolStripMenuItemTextbausteinverwaltung.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemTextbausteinverwaltung.Name = "ToolStripMenuItemTextbausteinverwaltung"
        Me.ToolStripMenuItemTextbausteinverwaltung.Size = New System.Drawing.Size(248, 26)
        Me.ToolStripMenuItemTextbausteinverwaltung.Text = "&Textbausteinverwaltung"
        '
        'ToolStripMenuItemEinstellungen
        '
        Me.ToolStripMenuItemEinstellungen.Image = CType(resources.GetObject("ToolStripMenuItemEinstellungen.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemEinstellungen.Name = "ToolStripMenuItemEinstellungen"
        Me.ToolStripMenuItemEinstellungen.Size = New System.Drawing.Size(248, 26)
        Me.ToolStripMenuItemEinstellungen.Text = "&Einstellungen"
        '
        'ToolStripMenuItemPfadeinstellungen
        '
        Me.ToolStripMenuItemPfadeinstellungen.Image = CType(resources.GetObject("ToolStripMenuItemPfadeinstellungen.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemPfadeinstellungen.Name = "ToolStripMenuItemPfadeinstellungen"
        Me.ToolStripMenuItemPfadeinstellungen.Size = New System.Drawing.Size(248, 26)
        Me.ToolStripMenuItemPfadeinstellungen.Text = "&Pfadeinstellungen"
        '
        'ToolStripMenuItemVorlageBearbeiten
        '
        Me.ToolStripMenuItemVorlageBearbeiten.Image = CType(resources.GetObject("ToolStripMenuItemVorlageBearbeiten.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemVorlageBearbeiten.Name = "ToolStripMenuItemVorlageBearbeiten"
        Me.ToolStripMenuItemVorlageBearbeiten.Size = New System.Drawing.Size(248, 26)
        Me.ToolStripMenuItemVorlageBearbeiten.Text = "&Briefkopf bearbeiten"
        '
        'ToolStripMenuItemVorlageAuswaehlen
        '
        Me.ToolStripMenuItemVorlageAuswaehlen.Image = CType(resources.GetObject("ToolStripMenuItemVorlageAuswaehlen.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemVorlageAuswaehlen.Name = "ToolStripMenuItemVorlageAuswaehlen"
        Me.ToolStripMenuItemVorlageAuswaehlen.Size = New System.Drawing.Size(248, 26)
        Me.ToolStripMenuItemVorlageAuswaehlen.Text = "Briefkopf aus&wählen"
        '
        'ToolStripMenuItemRVGVersionAuswaehlen
        '
        Me.ToolStripMenuItemRVGVersionAuswaehlen.Image = CType(resources.GetObject("ToolStripMenuItemRVGVersionAuswaehlen.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRVGVersionAuswaehlen.Name = "ToolStripMenuItemRVGVersionAuswaehlen"
        Me.ToolStripMenuItemRVGVersionAuswaehlen.Size = New System.Drawing.Size(248, 26)
        Me.ToolStripMenuItemRVGVersionAuswaehlen.Text = "&RVG-Version wechseln"
        '
        'ToolStripMenuItemHilfe
        '
        Me.ToolStripMenuItemHilfe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemInhalt, Me.SearchToolStripMenuItem, Me.toolStripSeparator5, Me.ToolStripMenuItemInfo})
        Me.ToolStripMenuItemHilfe.Name = "ToolStripMenuItemHilfe"
        Me.ToolStripMenuItemHilfe.Size = New System.Drawing.Size(55, 24)
        Me.ToolStripMenuItemHilfe.Text = "&Hilfe"
        '
        'ToolStripMenuItemInhalt
        '
        Me.ToolStripMenuItemInhalt.Image = CType(resources.GetObject("ToolStripMenuItemInhalt.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemInhalt.Name = "ToolStripMenuItemInhalt"
        Me.ToolStripMenuItemInhalt.Size = New System.Drawing.Size(205, 26)
        Me.ToolStripMenuItemInhalt.Text = "&Hilfedatei öffnen"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SearchToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SearchToolStripMenuItem.Image = CType(resources.GetObject("SearchToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(205, 26)
        Me.SearchToolStripMenuItem.Text = "Updateprüfung"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(202, 6)
        '
        'ToolStripMenuItemInfo
        '
        Me.ToolStripMenuItemInfo.Image = CType(resources.GetObject("ToolStripMenuItemInfo.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemInfo.Name = "ToolStripMenuItemInfo"
        Me.ToolStripMenuItemInfo.Size = New System.Drawing.Size(205, 26)
        Me.ToolStripMenuItemInfo.Text = "Inf&o..."
        '
        'ToolStripMain
        '
        Me.ToolStripMain.BackColor = System.Drawing.Color.White
        Me.ToolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripMain.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNeu, Me.ToolStripButtonOeffnen, Me.ToolStripButtonSpeichern, Me.ToolStripDropDownMuster, Me.toolStripSeparator3, Me.ToolStripButtonRechnung, Me.ToolStripSeparator10, Me.ToolStripButtonAdressherkunft, Me.ToolStripButtonTextbausteinverwaltung, Me.tsBriefkopfBearbeiten, Me.ToolStripDropDownButtonVorlageAender, Me.ToolStripComboBoxVorlageAendern, Me.ToolStripButtonMandatsverwaltung, Me.ToolStripSeparator4, Me.ToolStripEinstellungen, Me.ToolStripButtonHilfe})
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 26)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.Size = New System.Drawing.Size(1527, 35)
        Me.ToolStripMain.TabIndex = 1
        Me.ToolStripMain.Text = "ToolStripMain"
        '
        'ToolStripButtonNeu
        '
        Me.ToolStripButtonNeu.Image = CType(resources.GetObject("ToolStripButtonNeu.Image"), System.Drawing.Image)
        Me.ToolStripButtonNeu.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonNeu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNeu.Name = "ToolStripButtonNeu"
        Me.ToolStripButtonNeu.Size = New System.Drawing.Size(68, 32)
        Me.ToolStripButtonNeu.Tag = "Bereich:Rechnung"
        Me.ToolStripButtonNeu.Text = "&Neu"
        '
        'ToolStripButtonOeffnen
        '
        Me.ToolStripButtonOeffnen.Image = CType(resources.GetObject("ToolStripButtonOeffnen.Image"), System.Drawing.Image)
        Me.ToolStripButtonOeffnen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonOeffnen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOeffnen.Name = "ToolStripButtonOeffnen"
        Me.ToolStripButtonOeffnen.Size = New System.Drawing.Size(86, 32)
        Me.ToolStripButtonOeffnen.Tag = "Bereich:Rechnung"
        Me.ToolStripButtonOeffnen.Text = "Ö&ffnen"
        '
        'ToolStripButtonSpeichern
        '
        Me.ToolStripButtonSpeichern.Image = CType(resources.GetObject("ToolStripButtonSpeichern.Image"), System.Drawing.Image)
        Me.ToolStripButtonSpeichern.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonSpeichern.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSpeichern.Name = "ToolStripButtonSpeichern"
        Me.ToolStripButtonSpeichern.Size = New System.Drawing.Size(106, 32)
        Me.ToolStripButtonSpeichern.Tag = "Bereich:Rechnung"
        Me.ToolStripButtonSpeichern.Text = "&Speichern"
        '
        'ToolStripDropDownMuster
        '
        Me.ToolStripDropDownMuster.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemMusterOeffnen, Me.ToolStripMenuItemMusterSpeichern})
        Me.ToolStripDropDownMuster.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownMuster.Image = CType(resources.GetObject("ToolStripDropDownMuster.Image"), System.Drawing.Image)
        Me.ToolStripDropDownMuster.Name = "ToolStripDropDownMuster"
        Me.ToolStripDropDownMuster.Size = New System.Drawing.Size(98, 32)
        Me.ToolStripDropDownMuster.Tag = "Bereich:Muster"
        Me.ToolStripDropDownMuster.Text = "Muster"
        Me.ToolStripDropDownMuster.ToolTipText = "Musterrechnungen öffnen oder speichern"
        '
        'ToolStripMenuItemMusterOeffnen
        '
        Me.ToolStripMenuItemMusterOeffnen.Image = CType(resources.GetObject("ToolStripMenuItemMusterOeffnen.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemMusterOeffnen.Name = "ToolStripMenuItemMusterOeffnen"
        Me.ToolStripMenuItemMusterOeffnen.Size = New System.Drawing.Size(300, 26)
        Me.ToolStripMenuItemMusterOeffnen.Text = "&Andere Musterrechnung öffnen ..."
        '
        'ToolStripMenuItemMusterSpeichern
        '
        Me.ToolStripMenuItemMusterSpeichern.Image = CType(resources.GetObject("ToolStripMenuItemMusterSpeichern.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemMusterSpeichern.Name = "ToolStripMenuItemMusterSpeichern"
        Me.ToolStripMenuItemMusterSpeichern.Size = New System.Drawing.Size(300, 26)
        Me.ToolStripMenuItemMusterSpeichern.Text = "Als Musterrechnung &speichern ..."
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 35)
        '
        'ToolStripButtonRechnung
        '
        Me.ToolStripButtonRechnung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemStandardbriefkopf, Me.ToolStripMenuItemInOffenesDokumentEinfuegen, Me.ToolStripMenuItemVorschau, Me.ToolStripSeparatorPKH, Me.ToolStripMenuItemPKHAntrag})
        Me.ToolStripButtonRechnung.Image = CType(resources.GetObject("ToolStripButtonRechnung.Image"), System.Drawing.Image)
        Me.ToolStripButtonRechnung.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonRechnung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRechnung.Name = "ToolStripButtonRechnung"
        Me.ToolStripButtonRechnung.Size = New System.Drawing.Size(181, 32)
        Me.ToolStripButtonRechnung.Text = "Rechnung erstellen"
        Me.ToolStripButtonRechnung.ToolTipText = "Rechnung erstellen"
        '
        'ToolStripMenuItemStandardbriefkopf
        '
        Me.ToolStripMenuItemStandardbriefkopf.Name = "ToolStripMenuItemStandardbriefkopf"
        Me.ToolStripMenuItemStandardbriefkopf.Size = New System.Drawing.Size(361, 26)
        Me.ToolStripMenuItemStandardbriefkopf.Text = "Rechnung in &Standardbriefkopf"
        '
        'ToolStripMenuItemInOffenesDokumentEinfuegen
        '
        Me.ToolStripMenuItemInOffenesDokumentEinfuegen.Name = "ToolStripMenuItemInOffenesDokumentEinfuegen"
        Me.ToolStripMenuItemInOffenesDokumentEinfuegen.Size = New System.Drawing.Size(361, 26)
        Me.ToolStripMenuItemInOffenesDokumentEinfuegen.Text = "Rechnung in offenes &Dokument einfügen"
        '
        'ToolStripMenuItemVorschau
        '
        Me.ToolStripMenuItemVorschau.Name = "ToolStripMenuItemVorschau"
        Me.ToolStripMenuItemVorschau.Size = New System.Drawing.Size(361, 26)
        Me.ToolStripMenuItemVorschau.Text = "Rechnungs&vorschau anzeigen"
        '
        'ToolStripSeparatorPKH
        '
        Me.ToolStripSeparatorPKH.Name = "ToolStripSeparatorPKH"
        Me.ToolStripSeparatorPKH.Size = New System.Drawing.Size(358, 6)
        '
        'ToolStripMenuItemPKHAntrag
        '
        Me.ToolStripMenuItemPKHAntrag.Enabled = False
        Me.ToolStripMenuItemPKHAntrag.Name = "ToolStripMenuItemPKHAntrag"
        Me.ToolStripMenuItemPKHAntrag.Size = New System.Drawing.Size(361, 26)
        Me.ToolStripMenuItemPKHAntrag.Text = "Antrag auf Festsetzung der &PKH-Vergütung (§ 55 RVG)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 35)
        '
        'ToolStripButtonAdressherkunft
        '
        Me.ToolStripButtonAdressherkunft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAdressherkunft.Image = CType(resources.GetObject("ToolStripButtonAdressherkunft.Image"), System.Drawing.Image)
        Me.ToolStripButtonAdressherkunft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAdressherkunft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAdressherkunft.Name = "ToolStripButtonAdressherkunft"
        Me.ToolStripButtonAdressherkunft.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripButtonAdressherkunft.Text = "Adressbuch"
        Me.ToolStripButtonAdressherkunft.ToolTipText = "Adressbuch: Empfänger auswählen"
        '
        'ToolStripButtonTextbausteinverwaltung
        '
        Me.ToolStripButtonTextbausteinverwaltung.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonTextbausteinverwaltung.Image = CType(resources.GetObject("ToolStripButtonTextbausteinverwaltung.Image"), System.Drawing.Image)
        Me.ToolStripButtonTextbausteinverwaltung.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonTextbausteinverwaltung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonTextbausteinverwaltung.Name = "ToolStripButtonTextbausteinverwaltung"
        Me.ToolStripButtonTextbausteinverwaltung.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripButtonTextbausteinverwaltung.Text = "Textbausteinverwaltung"
        Me.ToolStripButtonTextbausteinverwaltung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripButtonTextbausteinverwaltung.ToolTipText = "Textbausteinverwaltung"
        '
        'tsBriefkopfBearbeiten
        '
        Me.tsBriefkopfBearbeiten.Image = CType(resources.GetObject("tsBriefkopfBearbeiten.Image"), System.Drawing.Image)
        Me.tsBriefkopfBearbeiten.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBriefkopfBearbeiten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBriefkopfBearbeiten.Name = "tsBriefkopfBearbeiten"
        Me.tsBriefkopfBearbeiten.Size = New System.Drawing.Size(178, 32)
        Me.tsBriefkopfBearbeiten.Text = "&Briefkopf bearbeiten"
        '
        'ToolStripDropDownButtonVorlageAender
        '
        Me.ToolStripDropDownButtonVorlageAender.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.ToolStripDropDownButtonVorlageAender.Image = CType(resources.GetObject("ToolStripDropDownButtonVorlageAender.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButtonVorlageAender.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButtonVorlageAender.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButtonVorlageAender.Name = "ToolStripDropDownButtonVorlageAender"
        Me.ToolStripDropDownButtonVorlageAender.Size = New System.Drawing.Size(91, 32)
        Me.ToolStripDropDownButtonVorlageAender.Text = "Vorlage:"
        Me.ToolStripDropDownButtonVorlageAender.ToolTipText = "Briefkopf-Vorlage auswählen"
        '
        'ToolStripComboBoxVorlageAendern
        '
        Me.ToolStripComboBoxVorlageAendern.AutoSize = False
        Me.ToolStripComboBoxVorlageAendern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBoxVorlageAendern.Name = "ToolStripComboBoxVorlageAendern"
        Me.ToolStripComboBoxVorlageAendern.Size = New System.Drawing.Size(199, 28)
        Me.ToolStripComboBoxVorlageAendern.Sorted = True
        '
        'ToolStripButtonMandatsverwaltung
        '
        Me.ToolStripButtonMandatsverwaltung.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMandatsverwaltung.Image = CType(resources.GetObject("ToolStripButtonMandatsverwaltung.Image"), System.Drawing.Image)
        Me.ToolStripButtonMandatsverwaltung.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonMandatsverwaltung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMandatsverwaltung.Name = "ToolStripButtonMandatsverwaltung"
        Me.ToolStripButtonMandatsverwaltung.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripButtonMandatsverwaltung.Text = "Mandat manuell auswählen"
        Me.ToolStripButtonMandatsverwaltung.ToolTipText = "Mandat manuell auswählen"
        Me.ToolStripButtonMandatsverwaltung.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 35)
        '
        'ToolStripEinstellungen
        '
        Me.ToolStripEinstellungen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripEinstellungen.Image = CType(resources.GetObject("ToolStripEinstellungen.Image"), System.Drawing.Image)
        Me.ToolStripEinstellungen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripEinstellungen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripEinstellungen.Name = "ToolStripEinstellungen"
        Me.ToolStripEinstellungen.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripEinstellungen.Text = "Einstellungen"
        Me.ToolStripEinstellungen.ToolTipText = "Einstellungen"
        '
        'ToolStripButtonHilfe
        '
        Me.ToolStripButtonHilfe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
