Partial Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Me.tslblGemeinsamerWertEuro.Text = "€"

        '
        'lblRechnungGesamt
        '
        Me.lblRechnungGesamt.AutoSize = True
        Me.lblRechnungGesamt.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.lblRechnungGesamt.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblRechnungGesamt.ForeColor = System.Drawing.Color.White
        Me.lblRechnungGesamt.Location = New System.Drawing.Point(900, 29)
        Me.lblRechnungGesamt.Name = "lblRechnungGesamt"
        Me.lblRechnungGesamt.Padding = New System.Windows.Forms.Padding(14, 5, 14, 5)
        Me.lblRechnungGesamt.Size = New System.Drawing.Size(181, 33)
        Me.lblRechnungGesamt.TabIndex = 3
        Me.lblRechnungGesamt.Text = "Rechnung gesamt"
        Me.lblRechnungGesamt.Visible = False
        '
        'PanelBerechnung
        '
        Me.PanelBerechnung.AutoScroll = True
        Me.PanelBerechnung.AutoScrollMargin = New System.Drawing.Size(5, 5)
        Me.PanelBerechnung.AutoScrollMinSize = New System.Drawing.Size(0, 1000)
        Me.PanelBerechnung.Controls.Add(Me.panelAuslagen)
        Me.PanelBerechnung.Controls.Add(Me.Linie1)
        Me.PanelBerechnung.Controls.Add(Me.txtSummeTotal)
        Me.PanelBerechnung.Controls.Add(Me.txtSumme)
        Me.PanelBerechnung.Controls.Add(Me.lblSummeTotal)
        Me.PanelBerechnung.Controls.Add(Me.lblRegelverguetung)
        Me.PanelBerechnung.Controls.Add(Me.lblSumme)
        Me.PanelBerechnung.Controls.Add(Me.dgvGebuehren)
        Me.PanelBerechnung.Location = New System.Drawing.Point(0, 55)
        Me.PanelBerechnung.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelBerechnung.Name = "PanelBerechnung"
        Me.PanelBerechnung.Size = New System.Drawing.Size(1245, 957)
        Me.PanelBerechnung.TabIndex = 1
        '
        'panelAuslagen
        '
        Me.panelAuslagen.AutoScroll = True
        Me.panelAuslagen.AutoScrollMargin = New System.Drawing.Size(5, 5)
        Me.panelAuslagen.AutoScrollMinSize = New System.Drawing.Size(0, 1000)
        Me.panelAuslagen.Controls.Add(Me.fr7007)
        Me.panelAuslagen.Controls.Add(Me.frVorschuesse)
        Me.panelAuslagen.Controls.Add(Me.frVerguetungsvereinbarung)
        Me.panelAuslagen.Controls.Add(Me.frBegruendungAuslagen)
        Me.panelAuslagen.Controls.Add(Me.fr7003_7006)
        Me.panelAuslagen.Controls.Add(Me.fr7000)
        Me.panelAuslagen.Controls.Add(Me.fr7001_7002)
        Me.panelAuslagen.Controls.Add(Me.frAuslagen_Sonstige)
        Me.panelAuslagen.Controls.Add(Me.fr7000_2)
        Me.panelAuslagen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelAuslagen.Location = New System.Drawing.Point(0, 0)
        Me.panelAuslagen.Margin = New System.Windows.Forms.Padding(4)
        Me.panelAuslagen.Name = "panelAuslagen"
        Me.panelAuslagen.Size = New System.Drawing.Size(1224, 1005)
        Me.panelAuslagen.TabIndex = 5
        Me.panelAuslagen.Visible = False
        '
        'fr7007
        '
        Me.fr7007.Controls.Add(Me.lbl7007_Titel)
        Me.fr7007.Controls.Add(Me.lbl7007)
        Me.fr7007.Controls.Add(Me.Label16)
        Me.fr7007.Controls.Add(Me.txt7007_Betrag)
        Me.fr7007.Controls.Add(Me.cmd7007_Begruendung)
        Me.fr7007.Controls.Add(Me.cmd7007_verwerfen)
        Me.fr7007.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.fr7007.Location = New System.Drawing.Point(4, 983)
        Me.fr7007.Margin = New System.Windows.Forms.Padding(4)
        Me.fr7007.Name = "fr7007"
        Me.fr7007.Padding = New System.Windows.Forms.Padding(4)
        Me.fr7007.Size = New System.Drawing.Size(720, 136)
        Me.fr7007.TabIndex = 4
        Me.fr7007.TabStop = False
        Me.fr7007.Text = "Haftpflichtversicherung (Nr. 7007 VV RVG)"
        Me.fr7007.Visible = False
        '
        'lbl7007_Titel
        '
        Me.lbl7007_Titel.Location = New System.Drawing.Point(16, 0)
        Me.lbl7007_Titel.Name = "lbl7007_Titel"
        Me.lbl7007_Titel.Size = New System.Drawing.Size(100, 22)
        Me.lbl7007_Titel.TabIndex = 14
        Me.lbl7007_Titel.Text = "VV 7007 - Prämie für Haftpflichtversicherung"
        Me.lbl7007_Titel.Visible = False
        '
        'lbl7007
        '
        Me.lbl7007.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lbl7007.Location = New System.Drawing.Point(16, 47)
        Me.lbl7007.Name = "lbl7007"
        Me.lbl7007.Size = New System.Drawing.Size(460, 22)
        Me.lbl7007.TabIndex = 0
        Me.lbl7007.Text = "Prämie (Versicherungsbeiträge) für den Einzelfall"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(490, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 22)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "Betrag:"
        Me.Label16.Visible = False
        '
        'txt7007_Betrag
        '
        Me.txt7007_Betrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7007_Betrag.Location = New System.Drawing.Point(604, 44)
        Me.txt7007_Betrag.Name = "txt7007_Betrag"
        Me.txt7007_Betrag.Size = New System.Drawing.Size(100, 23)
        Me.txt7007_Betrag.TabIndex = 11
        Me.txt7007_Betrag.TabStop = False
        Me.txt7007_Betrag.Text = "0"
        Me.txt7007_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmd7007_Begruendung
        '
        Me.cmd7007_Begruendung.Location = New System.Drawing.Point(16, 90)
        Me.cmd7007_Begruendung.Name = "cmd7007_Begruendung"
        Me.cmd7007_Begruendung.Size = New System.Drawing.Size(200, 32)
        Me.cmd7007_Begruendung.TabIndex = 23
        Me.cmd7007_Begruendung.Text = "&Begründung bearbeiten ..."
        '
        'cmd7007_verwerfen
        '
        Me.cmd7007_verwerfen.Location = New System.Drawing.Point(226, 90)
        Me.cmd7007_verwerfen.Name = "cmd7007_verwerfen"
        Me.cmd7007_verwerfen.Size = New System.Drawing.Size(230, 32)
        Me.cmd7007_verwerfen.TabIndex = 2
        Me.cmd7007_verwerfen.Text = "Versicherungsbeiträge &verwerfen"
        '
        'frVorschuesse
        '
        Me.frVorschuesse.Controls.Add(Me.lbl_Vorschuss_Bezeichnung)
        Me.frVorschuesse.Controls.Add(Me.txtVorschuss_Bezeichnung)
        Me.frVorschuesse.Controls.Add(Me.lblVorschuss_Nummer)
        Me.frVorschuesse.Controls.Add(Me.txtVorschuss_Nummer)
        Me.frVorschuesse.Controls.Add(Me.lblVorschuss_Datum)
        Me.frVorschuesse.Controls.Add(Me.dtpVorschuss_Datum)
        Me.frVorschuesse.Controls.Add(Me.lblVorschuss_Hinweis)
        Me.frVorschuesse.Controls.Add(Me.lblVorschuss_Zweck)
        Me.frVorschuesse.Controls.Add(Me.optVorschuss_Verguetung)
        Me.frVorschuesse.Controls.Add(Me.txtVorschuss_Satz)
        Me.frVorschuesse.Controls.Add(Me.lblVorschuss_Prozent)
        Me.frVorschuesse.Controls.Add(Me.optVorschuss_Durchlaufend)
        Me.frVorschuesse.Controls.Add(Me.lblVorschuss_Betrag)
        Me.frVorschuesse.Controls.Add(Me.txtVorschuss_Betrag)
        Me.frVorschuesse.Controls.Add(Me.cmdVorschussHinzufuegen)
        Me.frVorschuesse.Controls.Add(Me.cmdVorschussAendern)
        Me.frVorschuesse.Controls.Add(Me.cmdVorschussLoeschen)
        Me.frVorschuesse.Controls.Add(Me.lvVorschuss)
        Me.frVorschuesse.Controls.Add(Me.cmdVorschuesse_verwerfen)
        Me.frVorschuesse.Controls.Add(Me.Label24)
        Me.frVorschuesse.Controls.Add(Me.txtVorschuss_Summe)
        Me.frVorschuesse.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.frVorschuesse.Location = New System.Drawing.Point(599, 1354)
        Me.frVorschuesse.Margin = New System.Windows.Forms.Padding(4)
        Me.frVorschuesse.Name = "frVorschuesse"
        Me.frVorschuesse.Padding = New System.Windows.Forms.Padding(4)
        Me.frVorschuesse.Size = New System.Drawing.Size(720, 532)
        Me.frVorschuesse.TabIndex = 9
        Me.frVorschuesse.TabStop = False
        Me.frVorschuesse.Text = "Vorschüsse in dieser Angelegenheit"
        Me.frVorschuesse.Visible = False
        '
        'lbl_Vorschuss_Bezeichnung
        '
        Me.lbl_Vorschuss_Bezeichnung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lbl_Vorschuss_Bezeichnung.Location = New System.Drawing.Point(16, 44)
        Me.lbl_Vorschuss_Bezeichnung.Name = "lbl_Vorschuss_Bezeichnung"
        Me.lbl_Vorschuss_Bezeichnung.Size = New System.Drawing.Size(190, 22)
        Me.lbl_Vorschuss_Bezeichnung.TabIndex = 8
        Me.lbl_Vorschuss_Bezeichnung.Text = "Bezeichnung"
        '
        'txtVorschuss_Bezeichnung
        '
        Me.txtVorschuss_Bezeichnung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorschuss_Bezeichnung.Location = New System.Drawing.Point(215, 41)
        Me.txtVorschuss_Bezeichnung.Name = "txtVorschuss_Bezeichnung"
        Me.txtVorschuss_Bezeichnung.Size = New System.Drawing.Size(489, 23)
        Me.txtVorschuss_Bezeichnung.TabIndex = 9
        '
        'lblVorschuss_Nummer
        '
        Me.lblVorschuss_Nummer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVorschuss_Nummer.Location = New System.Drawing.Point(16, 79)
        Me.lblVorschuss_Nummer.Name = "lblVorschuss_Nummer"
        Me.lblVorschuss_Nummer.Size = New System.Drawing.Size(190, 22)
        Me.lblVorschuss_Nummer.TabIndex = 58
        Me.lblVorschuss_Nummer.Text = "Vorschussrechnung Nr."
        '
        'txtVorschuss_Nummer
        '
        Me.txtVorschuss_Nummer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorschuss_Nummer.Location = New System.Drawing.Point(215, 76)
        Me.txtVorschuss_Nummer.Name = "txtVorschuss_Nummer"
        Me.txtVorschuss_Nummer.Size = New System.Drawing.Size(180, 23)
        Me.txtVorschuss_Nummer.TabIndex = 10
        '
        'lblVorschuss_Datum
        '
        Me.lblVorschuss_Datum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVorschuss_Datum.Location = New System.Drawing.Point(410, 79)
        Me.lblVorschuss_Datum.Name = "lblVorschuss_Datum"
        Me.lblVorschuss_Datum.Size = New System.Drawing.Size(50, 22)
        Me.lblVorschuss_Datum.TabIndex = 59
        Me.lblVorschuss_Datum.Text = "vom"
        '
        'dtpVorschuss_Datum
        '
        Me.dtpVorschuss_Datum.Checked = False
        Me.dtpVorschuss_Datum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpVorschuss_Datum.Location = New System.Drawing.Point(464, 76)
        Me.dtpVorschuss_Datum.Name = "dtpVorschuss_Datum"
        Me.dtpVorschuss_Datum.ShowCheckBox = True
        Me.dtpVorschuss_Datum.Size = New System.Drawing.Size(170, 23)
        Me.dtpVorschuss_Datum.TabIndex = 11
        '
        'lblVorschuss_Hinweis
        '
        Me.lblVorschuss_Hinweis.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblVorschuss_Hinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVorschuss_Hinweis.Location = New System.Drawing.Point(215, 104)
        Me.lblVorschuss_Hinweis.Name = "lblVorschuss_Hinweis"
        Me.lblVorschuss_Hinweis.Size = New System.Drawing.Size(489, 20)
        Me.lblVorschuss_Hinweis.TabIndex = 62
        Me.lblVorschuss_Hinweis.Text = "Mindestens eine Angabe: Bezeichnung, Rechnungsnummer oder Datum"
        '
        'lblVorschuss_Zweck
        '
        Me.lblVorschuss_Zweck.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVorschuss_Zweck.Location = New System.Drawing.Point(16, 135)
        Me.lblVorschuss_Zweck.Name = "lblVorschuss_Zweck"
        Me.lblVorschuss_Zweck.Size = New System.Drawing.Size(190, 22)
        Me.lblVorschuss_Zweck.TabIndex = 60
        Me.lblVorschuss_Zweck.Text = "Vorschuss"
        '
        'optVorschuss_Verguetung
        '
        Me.optVorschuss_Verguetung.Checked = True
        Me.optVorschuss_Verguetung.Location = New System.Drawing.Point(215, 132)
        Me.optVorschuss_Verguetung.Name = "optVorschuss_Verguetung"
        Me.optVorschuss_Verguetung.Size = New System.Drawing.Size(330, 25)
        Me.optVorschuss_Verguetung.TabIndex = 12
        Me.optVorschuss_Verguetung.TabStop = True
        Me.optVorschuss_Verguetung.Text = "auf die Vergütung, mit Umsatzsteuer"
        Me.optVorschuss_Verguetung.UseVisualStyleBackColor = True
        '
        'txtVorschuss_Satz
        '
        Me.txtVorschuss_Satz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorschuss_Satz.Location = New System.Drawing.Point(560, 132)
        Me.txtVorschuss_Satz.Name = "txtVorschuss_Satz"
        Me.txtVorschuss_Satz.Size = New System.Drawing.Size(55, 23)
        Me.txtVorschuss_Satz.TabIndex = 13
        Me.txtVorschuss_Satz.Text = "19"
        Me.txtVorschuss_Satz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVorschuss_Prozent
        '
        Me.lblVorschuss_Prozent.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVorschuss_Prozent.Location = New System.Drawing.Point(620, 135)
        Me.lblVorschuss_Prozent.Name = "lblVorschuss_Prozent"
        Me.lblVorschuss_Prozent.Size = New System.Drawing.Size(30, 22)
        Me.lblVorschuss_Prozent.TabIndex = 61
        Me.lblVorschuss_Prozent.Text = "%"
        '
        'optVorschuss_Durchlaufend
        '
        Me.optVorschuss_Durchlaufend.Location = New System.Drawing.Point(215, 160)
        Me.optVorschuss_Durchlaufend.Name = "optVorschuss_Durchlaufend"
        Me.optVorschuss_Durchlaufend.Size = New System.Drawing.Size(489, 25)
        Me.optVorschuss_Durchlaufend.TabIndex = 13
        Me.optVorschuss_Durchlaufend.Text = "durchlaufender Posten (z. B. Gerichtskosten), ohne Umsatzsteuer"
        Me.optVorschuss_Durchlaufend.UseVisualStyleBackColor = True
        '
        'lblVorschuss_Betrag
        '
        Me.lblVorschuss_Betrag.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVorschuss_Betrag.Location = New System.Drawing.Point(16, 199)
        Me.lblVorschuss_Betrag.Name = "lblVorschuss_Betrag"
        Me.lblVorschuss_Betrag.Size = New System.Drawing.Size(190, 22)
        Me.lblVorschuss_Betrag.TabIndex = 13
        Me.lblVorschuss_Betrag.Text = "Gezahlter Betrag (brutto)"
        '
        'txtVorschuss_Betrag
        '
        Me.txtVorschuss_Betrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorschuss_Betrag.Location = New System.Drawing.Point(215, 196)
        Me.txtVorschuss_Betrag.Name = "txtVorschuss_Betrag"
        Me.txtVorschuss_Betrag.Size = New System.Drawing.Size(180, 23)
        Me.txtVorschuss_Betrag.TabIndex = 14
        Me.txtVorschuss_Betrag.Text = "0"
        Me.txtVorschuss_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdVorschussHinzufuegen
        '
        Me.cmdVorschussHinzufuegen.Hauptschaltflaeche = True
        Me.cmdVorschussHinzufuegen.Location = New System.Drawing.Point(215, 236)
        Me.cmdVorschussHinzufuegen.Name = "cmdVorschussHinzufuegen"
        Me.cmdVorschussHinzufuegen.Size = New System.Drawing.Size(130, 32)
        Me.cmdVorschussHinzufuegen.TabIndex = 15
        Me.cmdVorschussHinzufuegen.Text = "&Hinzufügen"
        '
        'cmdVorschussAendern
        '
        Me.cmdVorschussAendern.Location = New System.Drawing.Point(355, 236)
        Me.cmdVorschussAendern.Name = "cmdVorschussAendern"
        Me.cmdVorschussAendern.Size = New System.Drawing.Size(130, 32)
        Me.cmdVorschussAendern.TabIndex = 16
        Me.cmdVorschussAendern.Text = "&Ändern"
        '
        'cmdVorschussLoeschen
        '
        Me.cmdVorschussLoeschen.Location = New System.Drawing.Point(495, 236)
        Me.cmdVorschussLoeschen.Name = "cmdVorschussLoeschen"
        Me.cmdVorschussLoeschen.Size = New System.Drawing.Size(130, 32)
        Me.cmdVorschussLoeschen.TabIndex = 17
        Me.cmdVorschussLoeschen.Text = "&Löschen"
        '
        'lvVorschuss
        '
        Me.lvVorschuss.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvVorschuss.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvVorschuss.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeaderVDatum, Me.ColumnHeaderVNummer, Me.ColumnHeaderVArt})
        Me.lvVorschuss.FullRowSelect = True
        Me.lvVorschuss.HideSelection = False
        Me.lvVorschuss.Location = New System.Drawing.Point(16, 282)
        Me.lvVorschuss.Name = "lvVorschuss"
        Me.lvVorschuss.Size = New System.Drawing.Size(688, 200)
        Me.lvVorschuss.TabIndex = 51
        Me.lvVorschuss.TabStop = False
        Me.lvVorschuss.UseCompatibleStateImageBehavior = False
        Me.lvVorschuss.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.DisplayIndex = 1
        Me.ColumnHeader5.Text = "Bezeichnung"
        Me.ColumnHeader5.Width = 290
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.DisplayIndex = 4
        Me.ColumnHeader6.Text = "Betrag"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 90
        '
        'ColumnHeaderVDatum
        '
        Me.ColumnHeaderVDatum.DisplayIndex = 0
        Me.ColumnHeaderVDatum.Text = "Datum"
        Me.ColumnHeaderVDatum.Width = 85
        '
        'ColumnHeaderVNummer
        '
        Me.ColumnHeaderVNummer.DisplayIndex = 2
        Me.ColumnHeaderVNummer.Text = "Rg.-Nr."
        Me.ColumnHeaderVNummer.Width = 90
        '
        'ColumnHeaderVArt
        '
        Me.ColumnHeaderVArt.DisplayIndex = 3
        Me.ColumnHeaderVArt.Text = "Art"
        Me.ColumnHeaderVArt.Width = 110
        '
        'cmdVorschuesse_verwerfen
        '
        Me.cmdVorschuesse_verwerfen.Location = New System.Drawing.Point(16, 492)
        Me.cmdVorschuesse_verwerfen.Name = "cmdVorschuesse_verwerfen"
        Me.cmdVorschuesse_verwerfen.Size = New System.Drawing.Size(210, 32)
        Me.cmdVorschuesse_verwerfen.TabIndex = 18
        Me.cmdVorschuesse_verwerfen.Text = "Alle &Vorschüsse verwerfen"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.Label24.Location = New System.Drawing.Point(380, 497)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(190, 22)
        Me.Label24.TabIndex = 53
        Me.Label24.Text = "Summe Vorschüsse"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtVorschuss_Summe
        '
        Me.txtVorschuss_Summe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorschuss_Summe.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.txtVorschuss_Summe.Location = New System.Drawing.Point(574, 496)
        Me.txtVorschuss_Summe.Name = "txtVorschuss_Summe"
        Me.txtVorschuss_Summe.ReadOnly = True
        Me.txtVorschuss_Summe.Size = New System.Drawing.Size(130, 23)
        Me.txtVorschuss_Summe.TabIndex = 52
        Me.txtVorschuss_Summe.TabStop = False
        Me.txtVorschuss_Summe.Text = "0"
        Me.txtVorschuss_Summe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frVerguetungsvereinbarung
        '
        Me.frVerguetungsvereinbarung.Controls.Add(Me.optVerguetungsvereinbarung_3a)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.optGebuehrenvereinbarung_34)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.lblVereinbarung_Bezeichnung)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.txtVereinbarung_Bezeichnung)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.lblZeitverguetung_Titel)
        Me.pnlVereinbarungZeit.Controls.Add(Me.lblZeitverguetung_Beschreibung)
        Me.pnlVereinbarungZeit.Controls.Add(Me.hwZeitnachweis)
        Me.pnlVereinbarungZeit.Controls.Add(Me.txtZeitverguetung_Beschreibung)
        Me.pnlVereinbarungZeit.Controls.Add(Me.cmdTaetigkeitenBearbeiten)
        Me.pnlVereinbarungZeit.Controls.Add(Me.lblZeitverguetung_Dauer)
        Me.pnlVereinbarungZeit.Controls.Add(Me.txtZeitverguetung_Stunden)
        Me.pnlVereinbarungZeit.Controls.Add(Me.Label20)
        Me.pnlVereinbarungZeit.Controls.Add(Me.txtZeitverguetung_Minuten)
        Me.pnlVereinbarungZeit.Controls.Add(Me.lblZeitverguetung_Stundensatz)
        Me.pnlVereinbarungZeit.Controls.Add(Me.txtZeitverguetung_Stundensatz)
        Me.pnlVereinbarungZeit.Controls.Add(Me.cmdZeitverguetungHinzufügen)
        Me.pnlVereinbarungZeit.Controls.Add(Me.cmdZeitverguetungAendern)
        Me.pnlVereinbarungZeit.Controls.Add(Me.cmdZeitverguetungLoeschen)
        Me.pnlVereinbarungZeit.Controls.Add(Me.cmdAusZeiterfassung)
        Me.pnlVereinbarungZeit.Controls.Add(Me.lvZeitverguetung)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.lblZeitverguetung_Summe)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.txtZeitverguetung_Summe)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.lblPauschalverguetung_Titel)
        Me.pnlVereinbarungPauschal.Controls.Add(Me.lblPauschalverguetung_Erlaeuterung)
        Me.pnlVereinbarungPauschal.Controls.Add(Me.txtPauschalverguetung_Erlaeuterung)
        Me.pnlVereinbarungPauschal.Controls.Add(Me.lblPauschalverguetung_Betrag)
        Me.pnlVereinbarungPauschal.Controls.Add(Me.txtPauschalverguetung_Betrag)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.lblVereinbarung_insgesamt)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.txtVerguetungvereinbarungInsgesamt)
        Me.pnlVereinbarungZeit.Controls.Add(Me.lblZeitverguetung_Takt)
        Me.pnlVereinbarungZeit.Controls.Add(Me.txtZeitverguetung_Takt)
        Me.pnlVereinbarungZeit.Controls.Add(Me.lblZeitverguetung_TaktEinheit)
        Me.pnlVereinbarungZeit.Controls.Add(Me.lblZeitverguetung_Datum)
        Me.pnlVereinbarungZeit.Controls.Add(Me.dtpZeitverguetung_Datum)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.lblVereinbarteAuslagen_Titel)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.lblVereinbarteAuslagen_Bezeichnung)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.txtVereinbarteAuslagen_Bezeichnung)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.lblVereinbarteAuslagen_Betrag)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.txtVereinbarteAuslagen_Betrag)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.lblVereinbarteAuslagen_Anzahl)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.txtVereinbarteAuslagen_Anzahl)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.lblVereinbarteAuslagen_Summe)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.txtVereinbarteAuslagen_Summe)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.cmdVereinbarteAuslagenHinzufuegen)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.cmdVereinbarteAuslagenAendern)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.cmdVereinbarteAuslagenLoeschen)
        Me.pnlVereinbarungAuslagen.Controls.Add(Me.lvVereinbarteAuslagen)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.lblVereinbarteAuslagen_Gesamt)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.txtVereinbarteAuslagen_Gesamt)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.chkWeitereAuslagenRVG)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.tsVereinbarung)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.pnlVereinbarungZeit)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.pnlVereinbarungPauschal)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.pnlVereinbarungAuslagen)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.cmdVerguetungsvereinbarung_Verwerfen)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.frZeitverguetung)
        Me.frVerguetungsvereinbarung.Controls.Add(Me.frPauschalverguetung)
        Me.frVerguetungsvereinbarung.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.frVerguetungsvereinbarung.Location = New System.Drawing.Point(13, 1167)
        Me.frVerguetungsvereinbarung.Margin = New System.Windows.Forms.Padding(4)
        Me.frVerguetungsvereinbarung.Name = "frVerguetungsvereinbarung"
        Me.frVerguetungsvereinbarung.Padding = New System.Windows.Forms.Padding(4)
        Me.frVerguetungsvereinbarung.Size = New System.Drawing.Size(720, 494)
        Me.frVerguetungsvereinbarung.TabIndex = 7
        Me.frVerguetungsvereinbarung.TabStop = False
        Me.frVerguetungsvereinbarung.Text = "Vereinbarte Vergütung"
        Me.frVerguetungsvereinbarung.Visible = False
        '
        'optVerguetungsvereinbarung_3a
        '
        Me.optVerguetungsvereinbarung_3a.AutoSize = True
        Me.optVerguetungsvereinbarung_3a.Checked = True
        Me.optVerguetungsvereinbarung_3a.Location = New System.Drawing.Point(16, 42)
        Me.optVerguetungsvereinbarung_3a.Name = "optVerguetungsvereinbarung_3a"
        Me.optVerguetungsvereinbarung_3a.TabIndex = 0
        Me.optVerguetungsvereinbarung_3a.TabStop = True
        Me.optVerguetungsvereinbarung_3a.Text = "Vergütungsvereinbarung (§ 3a RVG)"
        Me.optVerguetungsvereinbarung_3a.UseVisualStyleBackColor = True
        '
        'optGebuehrenvereinbarung_34
        '
        Me.optGebuehrenvereinbarung_34.AutoSize = True
        Me.optGebuehrenvereinbarung_34.Location = New System.Drawing.Point(300, 42)
        Me.optGebuehrenvereinbarung_34.Name = "optGebuehrenvereinbarung_34"
        Me.optGebuehrenvereinbarung_34.TabIndex = 1
        Me.optGebuehrenvereinbarung_34.Text = "Gebührenvereinbarung (§ 34 RVG)"
        Me.optGebuehrenvereinbarung_34.UseVisualStyleBackColor = True
        '
        'lblVereinbarung_Bezeichnung
        '
        Me.lblVereinbarung_Bezeichnung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVereinbarung_Bezeichnung.Location = New System.Drawing.Point(16, 75)
        Me.lblVereinbarung_Bezeichnung.Name = "lblVereinbarung_Bezeichnung"
        Me.lblVereinbarung_Bezeichnung.Size = New System.Drawing.Size(190, 22)
        Me.lblVereinbarung_Bezeichnung.TabIndex = 2
        Me.lblVereinbarung_Bezeichnung.Text = "Bezeichnung"
        '
        'txtVereinbarung_Bezeichnung
        '
        Me.txtVereinbarung_Bezeichnung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVereinbarung_Bezeichnung.Location = New System.Drawing.Point(215, 72)
        Me.txtVereinbarung_Bezeichnung.Name = "txtVereinbarung_Bezeichnung"
        Me.txtVereinbarung_Bezeichnung.Size = New System.Drawing.Size(489, 23)
        Me.txtVereinbarung_Bezeichnung.TabIndex = 3
        '
        'lblZeitverguetung_Titel
        '
        Me.lblZeitverguetung_Titel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblZeitverguetung_Titel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblZeitverguetung_Titel.Location = New System.Drawing.Point(16, 110)
        Me.lblZeitverguetung_Titel.Name = "lblZeitverguetung_Titel"
        Me.lblZeitverguetung_Titel.Visible = False
        Me.lblZeitverguetung_Titel.Size = New System.Drawing.Size(380, 22)
        Me.lblZeitverguetung_Titel.TabIndex = 50
        Me.lblZeitverguetung_Titel.Text = "Zeitvergütung"
        '
        'lblZeitverguetung_Beschreibung
        '
        Me.lblZeitverguetung_Beschreibung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblZeitverguetung_Beschreibung.Location = New System.Drawing.Point(330, 33)
        Me.lblZeitverguetung_Beschreibung.Name = "lblZeitverguetung_Beschreibung"
        Me.lblZeitverguetung_Beschreibung.Size = New System.Drawing.Size(190, 22)
        Me.lblZeitverguetung_Beschreibung.TabIndex = 8
        Me.lblZeitverguetung_Beschreibung.Text = "Tätigkeit"
        '
        'txtZeitverguetung_Beschreibung
        '
        Me.txtZeitverguetung_Beschreibung.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtZeitverguetung_Beschreibung.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.txtZeitverguetung_Beschreibung.FormattingEnabled = True
        Me.txtZeitverguetung_Beschreibung.Location = New System.Drawing.Point(400, 30)
        Me.txtZeitverguetung_Beschreibung.MaxDropDownItems = 15
        Me.txtZeitverguetung_Beschreibung.Name = "txtZeitverguetung_Beschreibung"
        Me.txtZeitverguetung_Beschreibung.Size = New System.Drawing.Size(208, 23)
        Me.txtZeitverguetung_Beschreibung.TabIndex = 9
        '
        'cmdTaetigkeitenBearbeiten
        '
        Me.cmdTaetigkeitenBearbeiten.Location = New System.Drawing.Point(618, 28)
        Me.cmdTaetigkeitenBearbeiten.Name = "cmdTaetigkeitenBearbeiten"
        Me.cmdTaetigkeitenBearbeiten.Size = New System.Drawing.Size(86, 27)
        Me.cmdTaetigkeitenBearbeiten.TabIndex = 10
        Me.cmdTaetigkeitenBearbeiten.TabStop = False
        Me.cmdTaetigkeitenBearbeiten.Text = "Liste ..."
        '
        'hwZeitnachweis
        '
        Me.hwZeitnachweis.Hinweistitel = "Nachweis des Zeitaufwands"
        Me.hwZeitnachweis.Location = New System.Drawing.Point(404, 0)
        Me.hwZeitnachweis.Name = "hwZeitnachweis"
        Me.hwZeitnachweis.Size = New System.Drawing.Size(300, 24)
        Me.hwZeitnachweis.TabIndex = 49
        Me.hwZeitnachweis.Text = "Hinweis zum Zeitnachweis"
        '
        'lblZeitverguetung_Dauer
        '
        Me.lblZeitverguetung_Dauer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblZeitverguetung_Dauer.Location = New System.Drawing.Point(16, 67)
        Me.lblZeitverguetung_Dauer.Name = "lblZeitverguetung_Dauer"
        Me.lblZeitverguetung_Dauer.Size = New System.Drawing.Size(190, 22)
        Me.lblZeitverguetung_Dauer.TabIndex = 10
        Me.lblZeitverguetung_Dauer.Text = "Arbeitszeit (Std. : Min.)"
        '
        'txtZeitverguetung_Stunden
        '
        Me.txtZeitverguetung_Stunden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZeitverguetung_Stunden.Location = New System.Drawing.Point(215, 64)
        Me.txtZeitverguetung_Stunden.Name = "txtZeitverguetung_Stunden"
        Me.txtZeitverguetung_Stunden.Size = New System.Drawing.Size(50, 23)
        Me.txtZeitverguetung_Stunden.TabIndex = 11
        Me.txtZeitverguetung_Stunden.Text = "0"
        Me.txtZeitverguetung_Stunden.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(267, 67)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(12, 22)
        Me.Label20.TabIndex = 56
        Me.Label20.Text = ":"
        '
        'txtZeitverguetung_Minuten
        '
        Me.txtZeitverguetung_Minuten.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZeitverguetung_Minuten.Location = New System.Drawing.Point(281, 64)
        Me.txtZeitverguetung_Minuten.Name = "txtZeitverguetung_Minuten"
        Me.txtZeitverguetung_Minuten.Size = New System.Drawing.Size(40, 23)
        Me.txtZeitverguetung_Minuten.TabIndex = 12
        Me.txtZeitverguetung_Minuten.Text = "00"
        Me.txtZeitverguetung_Minuten.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblZeitverguetung_Stundensatz
        '
        Me.lblZeitverguetung_Stundensatz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblZeitverguetung_Stundensatz.Location = New System.Drawing.Point(510, 67)
        Me.lblZeitverguetung_Stundensatz.Name = "lblZeitverguetung_Stundensatz"
        Me.lblZeitverguetung_Stundensatz.Size = New System.Drawing.Size(88, 22)
        Me.lblZeitverguetung_Stundensatz.TabIndex = 13
        Me.lblZeitverguetung_Stundensatz.Text = "Stundensatz"
        Me.lblZeitverguetung_Stundensatz.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtZeitverguetung_Stundensatz
        '
        Me.txtZeitverguetung_Stundensatz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZeitverguetung_Stundensatz.Location = New System.Drawing.Point(604, 64)
        Me.txtZeitverguetung_Stundensatz.Name = "txtZeitverguetung_Stundensatz"
        Me.txtZeitverguetung_Stundensatz.Size = New System.Drawing.Size(100, 23)
        Me.txtZeitverguetung_Stundensatz.TabIndex = 14
        Me.txtZeitverguetung_Stundensatz.Text = "0"
        Me.txtZeitverguetung_Stundensatz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdZeitverguetungHinzufügen
        '
        Me.cmdZeitverguetungHinzufügen.Hauptschaltflaeche = True
        Me.cmdZeitverguetungHinzufügen.Location = New System.Drawing.Point(594, 100)
        Me.cmdZeitverguetungHinzufügen.Name = "cmdZeitverguetungHinzufügen"
        Me.cmdZeitverguetungHinzufügen.Size = New System.Drawing.Size(110, 26)
        Me.cmdZeitverguetungHinzufügen.TabIndex = 15
        Me.cmdZeitverguetungHinzufügen.Text = "&Hinzufügen"
        '
        'cmdZeitverguetungAendern
        '
        Me.cmdZeitverguetungAendern.Location = New System.Drawing.Point(594, 130)
        Me.cmdZeitverguetungAendern.Name = "cmdZeitverguetungAendern"
        Me.cmdZeitverguetungAendern.Size = New System.Drawing.Size(110, 26)
        Me.cmdZeitverguetungAendern.TabIndex = 16
        Me.cmdZeitverguetungAendern.Text = "&Ändern"
        '
        'cmdAusZeiterfassung
        '
        Me.cmdAusZeiterfassung.Location = New System.Drawing.Point(594, 190)
        Me.cmdAusZeiterfassung.Name = "cmdAusZeiterfassung"
        Me.cmdAusZeiterfassung.Size = New System.Drawing.Size(110, 26)
        Me.cmdAusZeiterfassung.TabIndex = 18
        Me.cmdAusZeiterfassung.Text = "Zeiterfassung ..."
        '
        'cmdZeitverguetungLoeschen
        '
        Me.cmdZeitverguetungLoeschen.Location = New System.Drawing.Point(594, 160)
        Me.cmdZeitverguetungLoeschen.Name = "cmdZeitverguetungLoeschen"
        Me.cmdZeitverguetungLoeschen.Size = New System.Drawing.Size(110, 26)
        Me.cmdZeitverguetungLoeschen.TabIndex = 17
        Me.cmdZeitverguetungLoeschen.Text = "&Löschen"
        '
        'lvZeitverguetung
        '
        Me.lvZeitverguetung.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvZeitverguetung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvZeitverguetung.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.colZeitverguetung_Datum})
        Me.lvZeitverguetung.FullRowSelect = True
        Me.lvZeitverguetung.HideSelection = False
        Me.lvZeitverguetung.ShowItemToolTips = True
        Me.lvZeitverguetung.Location = New System.Drawing.Point(16, 100)
        Me.lvZeitverguetung.Name = "lvZeitverguetung"
        Me.lvZeitverguetung.Size = New System.Drawing.Size(570, 190)
        Me.lvZeitverguetung.TabIndex = 51
        Me.lvZeitverguetung.TabStop = False
        Me.lvZeitverguetung.UseCompatibleStateImageBehavior = False
        Me.lvZeitverguetung.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Tätigkeit"
        Me.ColumnHeader1.Width = 390
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Dauer"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Stundensatz"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 105
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Vergütung"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 105
        '
        'lblZeitverguetung_Summe
        '
        Me.lblZeitverguetung_Summe.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblZeitverguetung_Summe.Location = New System.Drawing.Point(380, 305)
        Me.lblZeitverguetung_Summe.Name = "lblZeitverguetung_Summe"
        Me.lblZeitverguetung_Summe.Visible = False
        Me.lblZeitverguetung_Summe.Size = New System.Drawing.Size(218, 22)
        Me.lblZeitverguetung_Summe.TabIndex = 53
        Me.lblZeitverguetung_Summe.Text = "Summe Zeitvergütung"
        Me.lblZeitverguetung_Summe.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtZeitverguetung_Summe
        '
        Me.txtZeitverguetung_Summe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZeitverguetung_Summe.Enabled = False
        Me.txtZeitverguetung_Summe.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.txtZeitverguetung_Summe.Location = New System.Drawing.Point(604, 302)
        Me.txtZeitverguetung_Summe.Name = "txtZeitverguetung_Summe"
        Me.txtZeitverguetung_Summe.Visible = False
        Me.txtZeitverguetung_Summe.Size = New System.Drawing.Size(100, 23)
        Me.txtZeitverguetung_Summe.TabIndex = 52
        Me.txtZeitverguetung_Summe.TabStop = False
        Me.txtZeitverguetung_Summe.Text = "0"
        Me.txtZeitverguetung_Summe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPauschalverguetung_Titel
        '
        Me.lblPauschalverguetung_Titel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblPauschalverguetung_Titel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblPauschalverguetung_Titel.Location = New System.Drawing.Point(16, 335)
        Me.lblPauschalverguetung_Titel.Name = "lblPauschalverguetung_Titel"
        Me.lblPauschalverguetung_Titel.Visible = False
        Me.lblPauschalverguetung_Titel.Size = New System.Drawing.Size(688, 22)
        Me.lblPauschalverguetung_Titel.TabIndex = 40
        Me.lblPauschalverguetung_Titel.Text = "Pauschalvergütung"
        '
        'lblPauschalverguetung_Erlaeuterung
        '
        Me.lblPauschalverguetung_Erlaeuterung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblPauschalverguetung_Erlaeuterung.Location = New System.Drawing.Point(16, 13)
        Me.lblPauschalverguetung_Erlaeuterung.Name = "lblPauschalverguetung_Erlaeuterung"
        Me.lblPauschalverguetung_Erlaeuterung.Size = New System.Drawing.Size(190, 22)
        Me.lblPauschalverguetung_Erlaeuterung.TabIndex = 20
        Me.lblPauschalverguetung_Erlaeuterung.Text = "Erläuterung"
        '
        'txtPauschalverguetung_Erlaeuterung
        '
        Me.txtPauschalverguetung_Erlaeuterung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPauschalverguetung_Erlaeuterung.Location = New System.Drawing.Point(215, 10)
        Me.txtPauschalverguetung_Erlaeuterung.Name = "txtPauschalverguetung_Erlaeuterung"
        Me.txtPauschalverguetung_Erlaeuterung.Size = New System.Drawing.Size(489, 23)
        Me.txtPauschalverguetung_Erlaeuterung.TabIndex = 21
        '
        'lblPauschalverguetung_Betrag
        '
        Me.lblPauschalverguetung_Betrag.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblPauschalverguetung_Betrag.Location = New System.Drawing.Point(16, 47)
        Me.lblPauschalverguetung_Betrag.Name = "lblPauschalverguetung_Betrag"
        Me.lblPauschalverguetung_Betrag.Size = New System.Drawing.Size(190, 22)
        Me.lblPauschalverguetung_Betrag.TabIndex = 22
        Me.lblPauschalverguetung_Betrag.Text = "Pauschalvergütung (netto)"
        '
        'txtPauschalverguetung_Betrag
        '
        Me.txtPauschalverguetung_Betrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPauschalverguetung_Betrag.Location = New System.Drawing.Point(215, 44)
        Me.txtPauschalverguetung_Betrag.Name = "txtPauschalverguetung_Betrag"
        Me.txtPauschalverguetung_Betrag.Size = New System.Drawing.Size(100, 23)
        Me.txtPauschalverguetung_Betrag.TabIndex = 23
        Me.txtPauschalverguetung_Betrag.Text = "0"
        Me.txtPauschalverguetung_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVereinbarung_insgesamt
        '
        Me.lblVereinbarung_insgesamt.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblVereinbarung_insgesamt.Location = New System.Drawing.Point(300, 459)
        Me.lblVereinbarung_insgesamt.Name = "lblVereinbarung_insgesamt"
        Me.lblVereinbarung_insgesamt.Size = New System.Drawing.Size(298, 22)
        Me.lblVereinbarung_insgesamt.TabIndex = 60
        Me.lblVereinbarung_insgesamt.Text = "Vergütung und abweichende Auslagen insgesamt (netto)"
        Me.lblVereinbarung_insgesamt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVerguetungvereinbarungInsgesamt
        '
        Me.txtVerguetungvereinbarungInsgesamt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVerguetungvereinbarungInsgesamt.Enabled = False
        Me.txtVerguetungvereinbarungInsgesamt.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.txtVerguetungvereinbarungInsgesamt.Location = New System.Drawing.Point(604, 456)
        Me.txtVerguetungvereinbarungInsgesamt.Name = "txtVerguetungvereinbarungInsgesamt"
        Me.txtVerguetungvereinbarungInsgesamt.Size = New System.Drawing.Size(100, 23)
        Me.txtVerguetungvereinbarungInsgesamt.TabIndex = 61
        Me.txtVerguetungvereinbarungInsgesamt.Text = "0"
        Me.txtVerguetungvereinbarungInsgesamt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdVerguetungsvereinbarung_Verwerfen
        '
        Me.cmdVerguetungsvereinbarung_Verwerfen.Location = New System.Drawing.Point(16, 452)
        Me.cmdVerguetungsvereinbarung_Verwerfen.Name = "cmdVerguetungsvereinbarung_Verwerfen"
        Me.cmdVerguetungsvereinbarung_Verwerfen.Size = New System.Drawing.Size(230, 28)
        Me.cmdVerguetungsvereinbarung_Verwerfen.TabIndex = 24
        Me.cmdVerguetungsvereinbarung_Verwerfen.Text = "Alle Eintragungen &verwerfen"
        '
        'tsVereinbarung
        '
        Me.tsVereinbarung.AutoSize = False
        Me.tsVereinbarung.CanOverflow = False
        Me.tsVereinbarung.Dock = System.Windows.Forms.DockStyle.None
        Me.tsVereinbarung.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsVereinbarung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbVereinbarungZeit, Me.tsbVereinbarungPauschal, Me.tsbVereinbarungAuslagen})
        Me.tsVereinbarung.Location = New System.Drawing.Point(16, 104)
        Me.tsVereinbarung.Name = "tsVereinbarung"
        Me.tsVereinbarung.Padding = New System.Windows.Forms.Padding(3)
        Me.tsVereinbarung.Size = New System.Drawing.Size(688, 36)
        Me.tsVereinbarung.TabIndex = 4
        '
        'tsbVereinbarungZeit
        '
        Me.tsbVereinbarungZeit.Checked = True
        Me.tsbVereinbarungZeit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbVereinbarungZeit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbVereinbarungZeit.Name = "tsbVereinbarungZeit"
        Me.tsbVereinbarungZeit.Text = "Zeitvergütung"
        '
        'tsbVereinbarungPauschal
        '
        Me.tsbVereinbarungPauschal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbVereinbarungPauschal.Name = "tsbVereinbarungPauschal"
        Me.tsbVereinbarungPauschal.Text = "Pauschalvergütung"
        '
        'tsbVereinbarungAuslagen
        '
        Me.tsbVereinbarungAuslagen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbVereinbarungAuslagen.Name = "tsbVereinbarungAuslagen"
        Me.tsbVereinbarungAuslagen.Text = "Abweichende Auslagen"
        '
        'pnlVereinbarungZeit
        '
        Me.pnlVereinbarungZeit.Location = New System.Drawing.Point(0, 146)
        Me.pnlVereinbarungZeit.Name = "pnlVereinbarungZeit"
        Me.pnlVereinbarungZeit.Size = New System.Drawing.Size(720, 296)
        Me.pnlVereinbarungZeit.TabIndex = 5
        '
        'pnlVereinbarungPauschal
        '
        Me.pnlVereinbarungPauschal.Location = New System.Drawing.Point(0, 146)
        Me.pnlVereinbarungPauschal.Name = "pnlVereinbarungPauschal"
        Me.pnlVereinbarungPauschal.Size = New System.Drawing.Size(720, 296)
        Me.pnlVereinbarungPauschal.TabIndex = 6
        Me.pnlVereinbarungPauschal.Visible = False
        '
        'pnlVereinbarungAuslagen
        '
        Me.pnlVereinbarungAuslagen.Location = New System.Drawing.Point(0, 146)
        Me.pnlVereinbarungAuslagen.Name = "pnlVereinbarungAuslagen"
        Me.pnlVereinbarungAuslagen.Size = New System.Drawing.Size(720, 296)
        Me.pnlVereinbarungAuslagen.TabIndex = 7
        Me.pnlVereinbarungAuslagen.Visible = False
        '
        'lblZeitverguetung_Takt
        '
        Me.lblZeitverguetung_Takt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblZeitverguetung_Takt.Location = New System.Drawing.Point(330, 67)
        Me.lblZeitverguetung_Takt.Name = "lblZeitverguetung_Takt"
        Me.lblZeitverguetung_Takt.Size = New System.Drawing.Size(140, 22)
        Me.lblZeitverguetung_Takt.TabIndex = 72
        Me.lblZeitverguetung_Takt.Text = "Zeittakt: je angefangene"
        '
        'txtZeitverguetung_Takt
        '
        Me.txtZeitverguetung_Takt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZeitverguetung_Takt.Location = New System.Drawing.Point(475, 64)
        Me.txtZeitverguetung_Takt.Name = "txtZeitverguetung_Takt"
        Me.txtZeitverguetung_Takt.Size = New System.Drawing.Size(36, 23)
        Me.txtZeitverguetung_Takt.TabIndex = 12
        Me.txtZeitverguetung_Takt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblZeitverguetung_TaktEinheit
        '
        Me.lblZeitverguetung_TaktEinheit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblZeitverguetung_TaktEinheit.Location = New System.Drawing.Point(515, 67)
        Me.lblZeitverguetung_TaktEinheit.Name = "lblZeitverguetung_TaktEinheit"
        Me.lblZeitverguetung_TaktEinheit.Size = New System.Drawing.Size(32, 22)
        Me.lblZeitverguetung_TaktEinheit.TabIndex = 73
        Me.lblZeitverguetung_TaktEinheit.Text = "Min."
        '
        'lblZeitverguetung_Datum
        '
        Me.lblZeitverguetung_Datum.Location = New System.Drawing.Point(16, 33)
        Me.lblZeitverguetung_Datum.Name = "lblZeitverguetung_Datum"
        Me.lblZeitverguetung_Datum.Size = New System.Drawing.Size(190, 22)
        Me.lblZeitverguetung_Datum.TabIndex = 62
        Me.lblZeitverguetung_Datum.Text = "Datum"
        '
        'dtpZeitverguetung_Datum
        '
        Me.dtpZeitverguetung_Datum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpZeitverguetung_Datum.Location = New System.Drawing.Point(215, 30)
        Me.dtpZeitverguetung_Datum.Name = "dtpZeitverguetung_Datum"
        Me.dtpZeitverguetung_Datum.Size = New System.Drawing.Size(105, 23)
        Me.dtpZeitverguetung_Datum.TabIndex = 8
        '
        'colZeitverguetung_Datum
        '
        Me.colZeitverguetung_Datum.Text = "Datum"
        Me.colZeitverguetung_Datum.Width = 90
        '
        'lblVereinbarteAuslagen_Titel
        '
        Me.lblVereinbarteAuslagen_Titel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblVereinbarteAuslagen_Titel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblVereinbarteAuslagen_Titel.Location = New System.Drawing.Point(16, GEBUEHR_SPALTE_MAX)
        Me.lblVereinbarteAuslagen_Titel.Name = "lblVereinbarteAuslagen_Titel"
        Me.lblVereinbarteAuslagen_Titel.Visible = False
        Me.lblVereinbarteAuslagen_Titel.Size = New System.Drawing.Size(380, 22)
        Me.lblVereinbarteAuslagen_Titel.TabIndex = 63
        Me.lblVereinbarteAuslagen_Titel.Text = "Vereinbarte Auslagen"
        '
        'lblVereinbarteAuslagen_Bezeichnung
        '
        Me.lblVereinbarteAuslagen_Bezeichnung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVereinbarteAuslagen_Bezeichnung.Location = New System.Drawing.Point(16, 13)
        Me.lblVereinbarteAuslagen_Bezeichnung.Name = "lblVereinbarteAuslagen_Bezeichnung"
        Me.lblVereinbarteAuslagen_Bezeichnung.Size = New System.Drawing.Size(190, 22)
        Me.lblVereinbarteAuslagen_Bezeichnung.TabIndex = 64
        Me.lblVereinbarteAuslagen_Bezeichnung.Text = "Bezeichnung"
        '
        'txtVereinbarteAuslagen_Bezeichnung
        '
        Me.txtVereinbarteAuslagen_Bezeichnung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVereinbarteAuslagen_Bezeichnung.Location = New System.Drawing.Point(215, 10)
        Me.txtVereinbarteAuslagen_Bezeichnung.Name = "txtVereinbarteAuslagen_Bezeichnung"
        Me.txtVereinbarteAuslagen_Bezeichnung.Size = New System.Drawing.Size(489, 23)
        Me.txtVereinbarteAuslagen_Bezeichnung.TabIndex = 25
        '
        'lblVereinbarteAuslagen_Betrag
        '
        Me.lblVereinbarteAuslagen_Betrag.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVereinbarteAuslagen_Betrag.Location = New System.Drawing.Point(16, 47)
        Me.lblVereinbarteAuslagen_Betrag.Name = "lblVereinbarteAuslagen_Betrag"
        Me.lblVereinbarteAuslagen_Betrag.Size = New System.Drawing.Size(190, 22)
        Me.lblVereinbarteAuslagen_Betrag.TabIndex = 65
        Me.lblVereinbarteAuslagen_Betrag.Text = "Betrag je Einheit (netto)"
        '
        'txtVereinbarteAuslagen_Betrag
        '
        Me.txtVereinbarteAuslagen_Betrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVereinbarteAuslagen_Betrag.Location = New System.Drawing.Point(215, 44)
        Me.txtVereinbarteAuslagen_Betrag.Name = "txtVereinbarteAuslagen_Betrag"
        Me.txtVereinbarteAuslagen_Betrag.Size = New System.Drawing.Size(100, 23)
        Me.txtVereinbarteAuslagen_Betrag.TabIndex = 26
        Me.txtVereinbarteAuslagen_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVereinbarteAuslagen_Anzahl
        '
        Me.lblVereinbarteAuslagen_Anzahl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVereinbarteAuslagen_Anzahl.Location = New System.Drawing.Point(330, 47)
        Me.lblVereinbarteAuslagen_Anzahl.Name = "lblVereinbarteAuslagen_Anzahl"
        Me.lblVereinbarteAuslagen_Anzahl.Size = New System.Drawing.Size(60, 22)
        Me.lblVereinbarteAuslagen_Anzahl.TabIndex = 66
        Me.lblVereinbarteAuslagen_Anzahl.Text = "Anzahl"
        '
        'txtVereinbarteAuslagen_Anzahl
        '
        Me.txtVereinbarteAuslagen_Anzahl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVereinbarteAuslagen_Anzahl.Location = New System.Drawing.Point(395, 44)
        Me.txtVereinbarteAuslagen_Anzahl.Name = "txtVereinbarteAuslagen_Anzahl"
        Me.txtVereinbarteAuslagen_Anzahl.Size = New System.Drawing.Size(80, 23)
        Me.txtVereinbarteAuslagen_Anzahl.TabIndex = 27
        Me.txtVereinbarteAuslagen_Anzahl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVereinbarteAuslagen_Summe
        '
        Me.lblVereinbarteAuslagen_Summe.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVereinbarteAuslagen_Summe.Location = New System.Drawing.Point(510, 47)
        Me.lblVereinbarteAuslagen_Summe.Name = "lblVereinbarteAuslagen_Summe"
        Me.lblVereinbarteAuslagen_Summe.Size = New System.Drawing.Size(88, 22)
        Me.lblVereinbarteAuslagen_Summe.TabIndex = 67
        Me.lblVereinbarteAuslagen_Summe.Text = "Summe"
        Me.lblVereinbarteAuslagen_Summe.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVereinbarteAuslagen_Summe
        '
        Me.txtVereinbarteAuslagen_Summe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVereinbarteAuslagen_Summe.Enabled = False
        Me.txtVereinbarteAuslagen_Summe.Location = New System.Drawing.Point(604, 44)
        Me.txtVereinbarteAuslagen_Summe.Name = "txtVereinbarteAuslagen_Summe"
        Me.txtVereinbarteAuslagen_Summe.Size = New System.Drawing.Size(100, 23)
        Me.txtVereinbarteAuslagen_Summe.TabIndex = 68
        Me.txtVereinbarteAuslagen_Summe.TabStop = False
        Me.txtVereinbarteAuslagen_Summe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdVereinbarteAuslagenHinzufuegen
        '
        Me.cmdVereinbarteAuslagenHinzufuegen.Hauptschaltflaeche = True
        Me.cmdVereinbarteAuslagenHinzufuegen.Location = New System.Drawing.Point(594, 84)
        Me.cmdVereinbarteAuslagenHinzufuegen.Name = "cmdVereinbarteAuslagenHinzufuegen"
        Me.cmdVereinbarteAuslagenHinzufuegen.Size = New System.Drawing.Size(110, 26)
        Me.cmdVereinbarteAuslagenHinzufuegen.TabIndex = 28
        Me.cmdVereinbarteAuslagenHinzufuegen.Text = "Hinzufügen"
        '
        'cmdVereinbarteAuslagenAendern
        '
        Me.cmdVereinbarteAuslagenAendern.Location = New System.Drawing.Point(594, 114)
        Me.cmdVereinbarteAuslagenAendern.Name = "cmdVereinbarteAuslagenAendern"
        Me.cmdVereinbarteAuslagenAendern.Size = New System.Drawing.Size(110, 26)
        Me.cmdVereinbarteAuslagenAendern.TabIndex = 29
        Me.cmdVereinbarteAuslagenAendern.Text = "Ändern"
        '
        'cmdVereinbarteAuslagenLoeschen
        '
        Me.cmdVereinbarteAuslagenLoeschen.Location = New System.Drawing.Point(594, 144)
        Me.cmdVereinbarteAuslagenLoeschen.Name = "cmdVereinbarteAuslagenLoeschen"
        Me.cmdVereinbarteAuslagenLoeschen.Size = New System.Drawing.Size(110, 26)
        Me.cmdVereinbarteAuslagenLoeschen.TabIndex = 30
        Me.cmdVereinbarteAuslagenLoeschen.Text = "Löschen"
        '
        'lvVereinbarteAuslagen
        '
        Me.lvVereinbarteAuslagen.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvVereinbarteAuslagen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvVereinbarteAuslagen.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colVereinbarteAuslagen_Bezeichnung, Me.colVereinbarteAuslagen_Betrag, Me.colVereinbarteAuslagen_Anzahl, Me.colVereinbarteAuslagen_Summe})
        Me.lvVereinbarteAuslagen.FullRowSelect = True
        Me.lvVereinbarteAuslagen.HideSelection = False
        Me.lvVereinbarteAuslagen.Location = New System.Drawing.Point(16, 84)
        Me.lvVereinbarteAuslagen.Name = "lvVereinbarteAuslagen"
        Me.lvVereinbarteAuslagen.Size = New System.Drawing.Size(570, 206)
        Me.lvVereinbarteAuslagen.TabIndex = 69
        Me.lvVereinbarteAuslagen.TabStop = False
        Me.lvVereinbarteAuslagen.UseCompatibleStateImageBehavior = False
        Me.lvVereinbarteAuslagen.View = System.Windows.Forms.View.Details
        '
        'colVereinbarteAuslagen_Bezeichnung
        '
        Me.colVereinbarteAuslagen_Bezeichnung.Text = "Bezeichnung"
        Me.colVereinbarteAuslagen_Bezeichnung.Width = 390
        '
        'colVereinbarteAuslagen_Betrag
        '
        Me.colVereinbarteAuslagen_Betrag.Text = "Betrag je Einheit"
        Me.colVereinbarteAuslagen_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colVereinbarteAuslagen_Betrag.Width = 105
        '
        'colVereinbarteAuslagen_Anzahl
        '
        Me.colVereinbarteAuslagen_Anzahl.Text = "Anzahl"
        Me.colVereinbarteAuslagen_Anzahl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colVereinbarteAuslagen_Anzahl.Width = 80
        '
        'colVereinbarteAuslagen_Summe
        '
        Me.colVereinbarteAuslagen_Summe.Text = "Summe"
        Me.colVereinbarteAuslagen_Summe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colVereinbarteAuslagen_Summe.Width = 105
        '
        'lblVereinbarteAuslagen_Gesamt
        '
        Me.lblVereinbarteAuslagen_Gesamt.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblVereinbarteAuslagen_Gesamt.Location = New System.Drawing.Point(300, 635)
        Me.lblVereinbarteAuslagen_Gesamt.Name = "lblVereinbarteAuslagen_Gesamt"
        Me.lblVereinbarteAuslagen_Gesamt.Visible = False
        Me.lblVereinbarteAuslagen_Gesamt.Size = New System.Drawing.Size(298, 22)
        Me.lblVereinbarteAuslagen_Gesamt.TabIndex = 70
        Me.lblVereinbarteAuslagen_Gesamt.Text = "Summe vereinbarte Auslagen"
        Me.lblVereinbarteAuslagen_Gesamt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVereinbarteAuslagen_Gesamt
        '
        Me.txtVereinbarteAuslagen_Gesamt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVereinbarteAuslagen_Gesamt.Enabled = False
        Me.txtVereinbarteAuslagen_Gesamt.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.txtVereinbarteAuslagen_Gesamt.Location = New System.Drawing.Point(604, 632)
        Me.txtVereinbarteAuslagen_Gesamt.Name = "txtVereinbarteAuslagen_Gesamt"
        Me.txtVereinbarteAuslagen_Gesamt.Visible = False
        Me.txtVereinbarteAuslagen_Gesamt.Size = New System.Drawing.Size(100, 23)
        Me.txtVereinbarteAuslagen_Gesamt.TabIndex = 71
        Me.txtVereinbarteAuslagen_Gesamt.TabStop = False
        Me.txtVereinbarteAuslagen_Gesamt.Text = "0"
        Me.txtVereinbarteAuslagen_Gesamt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkWeitereAuslagenRVG
        '
        Me.chkWeitereAuslagenRVG.AutoSize = True
        Me.chkWeitereAuslagenRVG.Checked = True
        Me.chkWeitereAuslagenRVG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeitereAuslagenRVG.Location = New System.Drawing.Point(530, 42)
        Me.chkWeitereAuslagenRVG.Name = "chkWeitereAuslagenRVG"
        Me.chkWeitereAuslagenRVG.TabIndex = 31
        Me.chkWeitereAuslagenRVG.Text = "Zusätzlich Auslagen nach dem RVG"
        Me.chkWeitereAuslagenRVG.UseVisualStyleBackColor = True
        '
        'frZeitverguetung
        '
        Me.frZeitverguetung.Location = New System.Drawing.Point(16, 0)
        Me.frZeitverguetung.Name = "frZeitverguetung"
        Me.frZeitverguetung.Size = New System.Drawing.Size(100, 20)
        Me.frZeitverguetung.TabIndex = 57
        Me.frZeitverguetung.TabStop = False
        Me.frZeitverguetung.Visible = False
        '
        'frPauschalverguetung
        '
        Me.frPauschalverguetung.Location = New System.Drawing.Point(16, 0)
        Me.frPauschalverguetung.Name = "frPauschalverguetung"
        Me.frPauschalverguetung.Size = New System.Drawing.Size(100, 20)
        Me.frPauschalverguetung.TabIndex = 58
        Me.frPauschalverguetung.TabStop = False
        Me.frPauschalverguetung.Visible = False
        '
        'frBegruendungAuslagen
        '
        Me.frBegruendungAuslagen.Controls.Add(Me.lblBegruendungAuslagen)
        Me.frBegruendungAuslagen.Controls.Add(Me.txtBegruendungAuslagen)
        Me.frBegruendungAuslagen.Controls.Add(Me.cmdBegruendung_Schließen)
        Me.frBegruendungAuslagen.Controls.Add(Me.cmdBegruendungVerwerfen)
        Me.frBegruendungAuslagen.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.frBegruendungAuslagen.Location = New System.Drawing.Point(593, 1009)
        Me.frBegruendungAuslagen.Margin = New System.Windows.Forms.Padding(4)
        Me.frBegruendungAuslagen.Name = "frBegruendungAuslagen"
        Me.frBegruendungAuslagen.Padding = New System.Windows.Forms.Padding(4)
        Me.frBegruendungAuslagen.Size = New System.Drawing.Size(720, GEBUEHR_SPALTE_MIN)
        Me.frBegruendungAuslagen.TabIndex = 6
        Me.frBegruendungAuslagen.TabStop = False
        Me.frBegruendungAuslagen.Text = "Begründung für Auslagen"
        Me.frBegruendungAuslagen.Visible = False
        '
        'lblBegruendungAuslagen
        '
        Me.lblBegruendungAuslagen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblBegruendungAuslagen.Location = New System.Drawing.Point(16, 40)
        Me.lblBegruendungAuslagen.Name = "lblBegruendungAuslagen"
        Me.lblBegruendungAuslagen.Size = New System.Drawing.Size(688, 22)
        Me.lblBegruendungAuslagen.TabIndex = 14
        Me.lblBegruendungAuslagen.Text = "Gesonderte Begründung, z. B. für tatsächliche Postauslagen, Reisen oder sonstige " &
    "Auslagen"
        '
        'txtBegruendungAuslagen
        '
        Me.txtBegruendungAuslagen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBegruendungAuslagen.Location = New System.Drawing.Point(16, 66)
        Me.txtBegruendungAuslagen.Multiline = True
        Me.txtBegruendungAuslagen.Name = "txtBegruendungAuslagen"
        Me.txtBegruendungAuslagen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBegruendungAuslagen.Size = New System.Drawing.Size(688, 150)
        Me.txtBegruendungAuslagen.TabIndex = 15
        '
        'cmdBegruendung_Schließen
        '
        Me.cmdBegruendung_Schließen.Hauptschaltflaeche = True
        Me.cmdBegruendung_Schließen.Location = New System.Drawing.Point(16, 232)
        Me.cmdBegruendung_Schließen.Name = "cmdBegruendung_Schließen"
    End Sub

End Class
