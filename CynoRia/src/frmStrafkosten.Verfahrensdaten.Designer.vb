Partial Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStrafkosten))
        Me.ToolStripButtonHilfe.Image = CType(resources.GetObject("ToolStripButtonHilfe.Image"), System.Drawing.Image)
        Me.ToolStripButtonHilfe.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonHilfe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonHilfe.Name = "ToolStripButtonHilfe"
        Me.ToolStripButtonHilfe.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripButtonHilfe.Text = "Hi&lfe"
        Me.ToolStripButtonHilfe.ToolTipText = "Hilfe"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStrip_Platzhalter
        '
        Me.ToolStrip_Platzhalter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStrip_Platzhalter.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStrip_Platzhalter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.ToolStrip_Platzhalter.Margin = New System.Windows.Forms.Padding(24, 0, 0, 0)
        Me.ToolStrip_Platzhalter.Name = "ToolStrip_Platzhalter"
        Me.ToolStrip_Platzhalter.Size = New System.Drawing.Size(91, 58)
        Me.ToolStrip_Platzhalter.Tag = "Feld:RVG"
        Me.ToolStrip_Platzhalter.Text = "RVG-Version"
        '
        'ToolStripButtonRVG
        '
        Me.ToolStripButtonRVG.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonRVG.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButtonRVG.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemRVG2025, Me.ToolStripMenuItemRVG2021, Me.ToolStripMenuItemRVG2013, Me.ToolStripMenuItemRVG2004})
        Me.ToolStripButtonRVG.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ToolStripButtonRVG.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ToolStripButtonRVG.Image = CType(resources.GetObject("ToolStripButtonRVG.Image"), System.Drawing.Image)
        Me.ToolStripButtonRVG.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonRVG.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRVG.Margin = New System.Windows.Forms.Padding(2, 0, 12, 0)
        Me.ToolStripButtonRVG.Name = "ToolStripButtonRVG"
        Me.ToolStripButtonRVG.Size = New System.Drawing.Size(129, 58)
        Me.ToolStripButtonRVG.Tag = "Feld:RVG"
        Me.ToolStripButtonRVG.Text = "RVG-Version"
        Me.ToolStripButtonRVG.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.ToolStripButtonRVG.ToolTipText = "RVG-Version der aktiven Angelegenheit ändern"
        '
        'ToolStripMenuItemRVG2025
        '
        Me.ToolStripMenuItemRVG2025.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripMenuItemRVG2025.Name = "ToolStripMenuItemRVG2025"
        Me.ToolStripMenuItemRVG2025.Size = New System.Drawing.Size(300, 26)
        Me.ToolStripMenuItemRVG2025.Tag = "2025"
        Me.ToolStripMenuItemRVG2025.Text = "RVG 2025 – Auftrag ab dem 01.06.2025"
        '
        'ToolStripMenuItemRVG2021
        '
        Me.ToolStripMenuItemRVG2021.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripMenuItemRVG2021.Name = "ToolStripMenuItemRVG2021"
        Me.ToolStripMenuItemRVG2021.Size = New System.Drawing.Size(300, 26)
        Me.ToolStripMenuItemRVG2021.Tag = "2021"
        Me.ToolStripMenuItemRVG2021.Text = "RVG 2021 – Auftrag ab dem 01.01.2021"
        '
        'ToolStripMenuItemRVG2013
        '
        Me.ToolStripMenuItemRVG2013.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripMenuItemRVG2013.Name = "ToolStripMenuItemRVG2013"
        Me.ToolStripMenuItemRVG2013.Size = New System.Drawing.Size(300, 26)
        Me.ToolStripMenuItemRVG2013.Tag = "2013"
        Me.ToolStripMenuItemRVG2013.Text = "RVG 2013 – Auftrag ab dem 01.08.2013"
        '
        'ToolStripMenuItemRVG2004
        '
        Me.ToolStripMenuItemRVG2004.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripMenuItemRVG2004.Name = "ToolStripMenuItemRVG2004"
        Me.ToolStripMenuItemRVG2004.Size = New System.Drawing.Size(300, 26)
        Me.ToolStripMenuItemRVG2004.Tag = "2004"
        Me.ToolStripMenuItemRVG2004.Text = "RVG 2004 – Auftrag vor dem 01.08.2013"
        '
        'ToolStripButtonUSteuersatz
        '
        Me.ToolStripButtonUSteuersatz.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonUSteuersatz.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonUSteuersatz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemUStTitel, Me.ToolStripSeparatorUSt1, Me.ToolStripMenuItemUSt19, Me.ToolStripMenuItemUSt16, Me.ToolStripMenuItemUStKlein, Me.ToolStripMenuItemUStAusland, Me.ToolStripSeparatorUSt2, Me.ToolStripMenuItemUStEinstellungen})
        Me.ToolStripButtonUSteuersatz.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ToolStripButtonUSteuersatz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ToolStripButtonUSteuersatz.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonUSteuersatz.Margin = New System.Windows.Forms.Padding(2, 0, 14, 0)
        Me.ToolStripButtonUSteuersatz.Name = "ToolStripButtonUSteuersatz"
        Me.ToolStripButtonUSteuersatz.Size = New System.Drawing.Size(79, 58)
        Me.ToolStripButtonUSteuersatz.Tag = "Feld:USt"
        Me.ToolStripButtonUSteuersatz.Text = "19 %"
        Me.ToolStripButtonUSteuersatz.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.ToolStripButtonUSteuersatz.ToolTipText = "Umsatzsteuer nur für diese Rechnung"
        '
        'ToolStripMenuItemUStTitel
        '
        Me.ToolStripMenuItemUStTitel.Enabled = False
        Me.ToolStripMenuItemUStTitel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ToolStripMenuItemUStTitel.Name = "ToolStripMenuItemUStTitel"
        Me.ToolStripMenuItemUStTitel.Size = New System.Drawing.Size(330, 26)
        Me.ToolStripMenuItemUStTitel.Text = "Umsatzsteuer – nur für diese Rechnung"
        '
        'ToolStripSeparatorUSt1
        '
        Me.ToolStripSeparatorUSt1.Name = "ToolStripSeparatorUSt1"
        Me.ToolStripSeparatorUSt1.Size = New System.Drawing.Size(327, 6)
        '
        'ToolStripMenuItemUSt19
        '
        Me.ToolStripMenuItemUSt19.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripMenuItemUSt19.Name = "ToolStripMenuItemUSt19"
        Me.ToolStripMenuItemUSt19.Size = New System.Drawing.Size(330, 26)
        Me.ToolStripMenuItemUSt19.Tag = "19"
        Me.ToolStripMenuItemUSt19.Text = "19 %"
        '
        'ToolStripMenuItemUSt16
        '
        Me.ToolStripMenuItemUSt16.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripMenuItemUSt16.Name = "ToolStripMenuItemUSt16"
        Me.ToolStripMenuItemUSt16.Size = New System.Drawing.Size(330, 26)
        Me.ToolStripMenuItemUSt16.Tag = "16"
        Me.ToolStripMenuItemUSt16.Text = "16 % (01.07.–31.12.2020)"
        '
        'ToolStripMenuItemUStKlein
        '
        Me.ToolStripMenuItemUStKlein.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripMenuItemUStKlein.Name = "ToolStripMenuItemUStKlein"
        Me.ToolStripMenuItemUStKlein.Size = New System.Drawing.Size(330, 26)
        Me.ToolStripMenuItemUStKlein.Tag = "0K"
        Me.ToolStripMenuItemUStKlein.Text = "0 % – Kleinunternehmer (§ 19 UStG)"
        '
        'ToolStripMenuItemUStAusland
        '
        Me.ToolStripMenuItemUStAusland.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripMenuItemUStAusland.Name = "ToolStripMenuItemUStAusland"
        Me.ToolStripMenuItemUStAusland.Size = New System.Drawing.Size(400, 26)
        Me.ToolStripMenuItemUStAusland.Tag = "0A"
        Me.ToolStripMenuItemUStAusland.Text = "0 % – Ausland: EU-Unternehmer, Drittland (§ 3a UStG)"
        Me.ToolStripMenuItemUStAusland.ToolTipText = "Nicht für Privatpersonen in der EU und in der Regel nicht bei Grundstücken im Inla" &
    "nd: dort 19 %"
        '
        'ToolStripSeparatorUSt2
        '
        Me.ToolStripSeparatorUSt2.Name = "ToolStripSeparatorUSt2"
        Me.ToolStripSeparatorUSt2.Size = New System.Drawing.Size(327, 6)
        '
        'ToolStripMenuItemUStEinstellungen
        '
        Me.ToolStripMenuItemUStEinstellungen.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripMenuItemUStEinstellungen.Name = "ToolStripMenuItemUStEinstellungen"
        Me.ToolStripMenuItemUStEinstellungen.Size = New System.Drawing.Size(330, 26)
        Me.ToolStripMenuItemUStEinstellungen.Text = "Dauerhaft ändern (Einstellungen) …"
        '
        'tslblUSt
        '
        Me.tslblUSt.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tslblUSt.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tslblUSt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.tslblUSt.Margin = New System.Windows.Forms.Padding(18, 0, 0, 0)
        Me.tslblUSt.Name = "tslblUSt"
        Me.tslblUSt.Size = New System.Drawing.Size(35, 58)
        Me.tslblUSt.Tag = "Feld:USt"
        Me.tslblUSt.Text = "USt."
        '
        'SplitContainerMain
        '
        Me.SplitContainerMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerMain.Location = New System.Drawing.Point(0, 94)
        Me.SplitContainerMain.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainerMain.Name = "SplitContainerMain"
        '
        'SplitContainerMain.Panel1
        '
        Me.SplitContainerMain.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainerMain.Panel1.Controls.Add(Me.panelVerfahrensdaten)
        Me.SplitContainerMain.Panel1.Controls.Add(Me.tvTreeView)
        Me.SplitContainerMain.Panel1.Controls.Add(Me.PanelTreeViewToolStrip)
        '
        'SplitContainerMain.Panel2
        '
        Me.SplitContainerMain.Panel2.Controls.Add(Me.SplitContainerBerechnung)
        Me.SplitContainerMain.Size = New System.Drawing.Size(1527, 752)
        Me.SplitContainerMain.SplitterDistance = 449
        Me.SplitContainerMain.SplitterWidth = 5
        Me.SplitContainerMain.TabIndex = 3
        '
        'panelVerfahrensdaten
        '
        Me.panelVerfahrensdaten.BackColor = System.Drawing.SystemColors.Window
        Me.panelVerfahrensdaten.Controls.Add(Me.frAdresse)
        Me.panelVerfahrensdaten.Controls.Add(Me.frAbrechnung)
        Me.panelVerfahrensdaten.Controls.Add(Me.frRechnungsartKarte)
        Me.panelVerfahrensdaten.Controls.Add(Me.frVerguetungKarte)
        Me.panelVerfahrensdaten.Controls.Add(Me.frEmpfaenger)
        Me.panelVerfahrensdaten.Controls.Add(Me.Label1)
        Me.panelVerfahrensdaten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelVerfahrensdaten.Location = New System.Drawing.Point(0, 48)
        Me.panelVerfahrensdaten.Margin = New System.Windows.Forms.Padding(4)
        Me.panelVerfahrensdaten.Name = "panelVerfahrensdaten"
        Me.panelVerfahrensdaten.Size = New System.Drawing.Size(449, 704)
        Me.panelVerfahrensdaten.TabIndex = 9
        Me.panelVerfahrensdaten.Visible = False
        Me.panelVerfahrensdaten.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.panelVerfahrensdaten.AutoScroll = True
        '
        'frEmpfaenger
        '
        Me.frEmpfaenger.Controls.Add(Me.chkBriefanredeAnpassen)
        Me.frEmpfaenger.Controls.Add(Me.txtBriefanrede)
        Me.frEmpfaenger.Controls.Add(Me.lblBriefanrede)
        Me.frEmpfaenger.Controls.Add(Me.txtKaeufer_Ort)
        Me.frEmpfaenger.Controls.Add(Me.lblKaeufer_Ort)
        Me.frEmpfaenger.Controls.Add(Me.txtKaeufer_PLZ)
        Me.frEmpfaenger.Controls.Add(Me.lblKaeufer_PLZ)
        Me.frEmpfaenger.Controls.Add(Me.txtKaeufer_Strasse)
        Me.frEmpfaenger.Controls.Add(Me.lblKaeufer_Strasse)
        Me.frEmpfaenger.Controls.Add(Me.txtKaeufer_Zusatz)
        Me.frEmpfaenger.Controls.Add(Me.lblZusatz)
        Me.frEmpfaenger.Controls.Add(Me.txtKaeufer_Vorname)
        Me.frEmpfaenger.Controls.Add(Me.lblVorname)
        Me.frEmpfaenger.Controls.Add(Me.txtKaeufer_Name)
        Me.frEmpfaenger.Controls.Add(Me.lblKaufer_name)
        Me.frEmpfaenger.Controls.Add(Me.txtKaeufer_Titel)
        Me.frEmpfaenger.Controls.Add(Me.lblTitel)
        Me.frEmpfaenger.Controls.Add(Me.cboAnrede)
        Me.frEmpfaenger.Controls.Add(Me.lblAnrede)
        Me.frEmpfaenger.Name = "frEmpfaenger"
        Me.frEmpfaenger.TabIndex = 3
        Me.frEmpfaenger.TabStop = False
        Me.frEmpfaenger.Text = "Empfänger"
        Me.frEmpfaenger.Location = New System.Drawing.Point(0, 357)
        Me.frEmpfaenger.Size = New System.Drawing.Size(560, 257)
        '
        'lblAnrede
        '
        Me.lblAnrede.Name = "lblAnrede"
        Me.lblAnrede.TabIndex = 0
        Me.lblAnrede.Text = "Anrede"
        Me.lblAnrede.Location = New System.Drawing.Point(19, 41)
        Me.lblAnrede.Size = New System.Drawing.Size(120, 22)
        Me.lblAnrede.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'cboAnrede
        '
        Me.cboAnrede.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnrede.FormattingEnabled = True
        Me.cboAnrede.Items.AddRange(New Object() {"Herr", "Frau", "Firma"})
        Me.cboAnrede.Name = "cboAnrede"
        Me.cboAnrede.TabIndex = 1
        Me.cboAnrede.Location = New System.Drawing.Point(144, 37)
        Me.cboAnrede.Size = New System.Drawing.Size(133, 28)
        '
        'lblTitel
        '
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.TabIndex = 0
        Me.lblTitel.Text = "Titel"
        Me.lblTitel.Location = New System.Drawing.Point(299, 41)
        Me.lblTitel.Size = New System.Drawing.Size(45, 22)
        Me.lblTitel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'txtKaeufer_Titel
        '
        Me.txtKaeufer_Titel.Name = "txtKaeufer_Titel"
        Me.txtKaeufer_Titel.TabIndex = 2
        Me.txtKaeufer_Titel.Location = New System.Drawing.Point(347, 37)
        Me.txtKaeufer_Titel.Size = New System.Drawing.Size(195, 28)
        Me.txtKaeufer_Titel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'lblZusatz
        '
        Me.lblZusatz.Name = "lblZusatz"
        Me.lblZusatz.TabIndex = 0
        Me.lblZusatz.Text = "Zusatz"
        Me.lblZusatz.Location = New System.Drawing.Point(19, 133)
        Me.lblZusatz.Size = New System.Drawing.Size(120, 22)
        Me.lblZusatz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'txtKaeufer_Zusatz
        '
        Me.txtKaeufer_Zusatz.Name = "txtKaeufer_Zusatz"
        Me.txtKaeufer_Zusatz.TabIndex = 5
        Me.txtKaeufer_Zusatz.Location = New System.Drawing.Point(144, 129)
        Me.txtKaeufer_Zusatz.Size = New System.Drawing.Size(397, 28)
        Me.txtKaeufer_Zusatz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'chkBriefanredeAnpassen
        '
        Me.chkBriefanredeAnpassen.Name = "chkBriefanredeAnpassen"
        Me.chkBriefanredeAnpassen.TabIndex = 10
        Me.chkBriefanredeAnpassen.Text = "ändern"
        Me.chkBriefanredeAnpassen.Location = New System.Drawing.Point(459, 224)
        Me.chkBriefanredeAnpassen.Size = New System.Drawing.Size(85, 25)
        '
        'cmdPKHErklaerungen
        '
        Me.cmdPKHErklaerungen.Enabled = False
        Me.cmdPKHErklaerungen.Location = New System.Drawing.Point(264, 0)
        Me.cmdPKHErklaerungen.Name = "cmdPKHErklaerungen"
        Me.cmdPKHErklaerungen.Size = New System.Drawing.Size(248, 30)
        Me.cmdPKHErklaerungen.TabIndex = 2
        Me.cmdPKHErklaerungen.Text = "Erklärungen erfassen ..."
        '
        'lblPartei1
        '
        Me.lblPartei1.Name = "lblPartei1"
        Me.lblPartei1.TabIndex = 0
        Me.lblPartei1.Text = "Partei"
        Me.lblPartei1.Location = New System.Drawing.Point(19, 41)
        Me.lblPartei1.Size = New System.Drawing.Size(120, 22)
        Me.lblPartei1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'txtPartei1
        '
        Me.txtPartei1.Name = "txtPartei1"
        Me.txtPartei1.TabIndex = 0
        Me.txtPartei1.Location = New System.Drawing.Point(144, 37)
        Me.txtPartei1.Size = New System.Drawing.Size(168, 28)
        Me.txtPartei1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'lblPartei2
        '
        Me.lblPartei2.Name = "lblPartei2"
        Me.lblPartei2.TabIndex = 0
        Me.lblPartei2.Text = "gegen"
        Me.lblPartei2.Location = New System.Drawing.Point(323, 41)
        Me.lblPartei2.Size = New System.Drawing.Size(88, 22)
        Me.lblPartei2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'txtPartei2
        '
        Me.txtPartei2.Name = "txtPartei2"
        Me.txtPartei2.TabIndex = 1
        Me.txtPartei2.Location = New System.Drawing.Point(413, 37)
        Me.txtPartei2.Size = New System.Drawing.Size(128, 28)
        Me.txtPartei2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'frVerguetungKarte
        '
        Me.frVerguetungKarte.Controls.Add(Me.frVerguetungsart)
        Me.frVerguetungKarte.Name = "frVerguetungKarte"
        Me.frVerguetungKarte.TabIndex = 0
        Me.frVerguetungKarte.TabStop = False
        Me.frVerguetungKarte.Text = "Vergütungsart"
        Me.frVerguetungKarte.Location = New System.Drawing.Point(0, 0)
        Me.frVerguetungKarte.Size = New System.Drawing.Size(560, 71)
        '
        'frRechnungsartKarte
        '
        Me.frRechnungsartKarte.Controls.Add(Me.frRechnungsart)
        Me.frRechnungsartKarte.Name = "frRechnungsartKarte"
        Me.frRechnungsartKarte.TabIndex = 1
        Me.frRechnungsartKarte.TabStop = False
        Me.frRechnungsartKarte.Text = "Rechnungs- bzw. Antragsart"
        Me.frRechnungsartKarte.Location = New System.Drawing.Point(0, 79)
        Me.frRechnungsartKarte.Size = New System.Drawing.Size(560, 158)
        '
        'frAbrechnung
        '
        Me.frAbrechnung.Controls.Add(Me.frVorsteuerabzug)
        Me.frAbrechnung.Controls.Add(Me.lblVorsteuerZeile)
        Me.frAbrechnung.Controls.Add(Me.frRechnungsnummer)
        Me.frAbrechnung.Controls.Add(Me.lblRNZeile)
        Me.frAbrechnung.Name = "frAbrechnung"
        Me.frAbrechnung.TabIndex = 2
        Me.frAbrechnung.TabStop = False
        Me.frAbrechnung.Text = "Rechnung"
        Me.frAbrechnung.Location = New System.Drawing.Point(0, 244)
        Me.frAbrechnung.Size = New System.Drawing.Size(560, 106)
        '
        'lblRNZeile
        '
        Me.lblRNZeile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblRNZeile.Name = "lblRNZeile"
        Me.lblRNZeile.TabIndex = 0
        Me.lblRNZeile.Text = "Rechnungsnr."
        Me.lblRNZeile.Location = New System.Drawing.Point(19, 37)
        Me.lblRNZeile.Size = New System.Drawing.Size(125, 22)
        '
        'lblVorsteuerZeile
        '
        Me.lblVorsteuerZeile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVorsteuerZeile.Name = "lblVorsteuerZeile"
        Me.lblVorsteuerZeile.TabIndex = 0
        Me.lblVorsteuerZeile.Text = "Vorsteuerabzug Mandant"
        Me.lblVorsteuerZeile.Location = New System.Drawing.Point(19, 68)
        Me.lblVorsteuerZeile.Size = New System.Drawing.Size(191, 22)
        '
        'frAdresse
        '
        Me.frAdresse.Controls.Add(Me.Label10)
        Me.frAdresse.Controls.Add(Me.txtPartei2)
        Me.frAdresse.Controls.Add(Me.lblPartei2)
        Me.frAdresse.Controls.Add(Me.txtPartei1)
        Me.frAdresse.Controls.Add(Me.lblPartei1)
        Me.frAdresse.Controls.Add(Me.chkLeistungszeitraum)
        Me.frAdresse.Controls.Add(Me.cmdFaellig_plus1Monat)
        Me.frAdresse.Controls.Add(Me.cmdFaellig_plus21)
        Me.frAdresse.Controls.Add(Me.cmdFaellig_plus14)
        Me.frAdresse.Controls.Add(Me.dtpLeistungsdatumBis)
        Me.frAdresse.Controls.Add(Me.dtpFaelligkeit)
        Me.frAdresse.Controls.Add(Me.dtpLeistungsdatumVon)
        Me.frAdresse.Controls.Add(Me.txtAdresse)
        Me.frAdresse.Controls.Add(Me.txtAdressat)
        Me.frAdresse.Controls.Add(Me.txtGeschaeftszeichzenEmpfaenger)
        Me.frAdresse.Controls.Add(Me.txtGeschaeftszeichen)
        Me.frAdresse.Controls.Add(Me.lblAdresseManuell)
        Me.frAdresse.Controls.Add(Me.lblLeistungsdatumVon)
        Me.frAdresse.Controls.Add(Me.lblFaelligkeit)
        Me.frAdresse.Controls.Add(Me.lblAdresskuerzel)
        Me.frAdresse.Controls.Add(Me.lblGeschaeftszeichenEmpfaenger)
        Me.frAdresse.Controls.Add(Me.lblGeschäftszeichen)
        Me.frAdresse.Location = New System.Drawing.Point(0, 622)
        Me.frAdresse.Margin = New System.Windows.Forms.Padding(4)
        Me.frAdresse.Name = "frAdresse"
        Me.frAdresse.Padding = New System.Windows.Forms.Padding(4)
        Me.frAdresse.Size = New System.Drawing.Size(560, 168)
        Me.frAdresse.TabIndex = 4
        Me.frAdresse.TabStop = False
        Me.frAdresse.Text = "Verfahren und Termine"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(309, 133)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(19, 22)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "+"
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'txtKaeufer_Vorname
        '
        Me.txtKaeufer_Vorname.Location = New System.Drawing.Point(144, 98)
        Me.txtKaeufer_Vorname.Margin = New System.Windows.Forms.Padding(4)
        Me.txtKaeufer_Vorname.Name = "txtKaeufer_Vorname"
        Me.txtKaeufer_Vorname.Size = New System.Drawing.Size(397, 28)
        Me.txtKaeufer_Vorname.TabIndex = 4
        Me.txtKaeufer_Vorname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'lblVorname
        '
        Me.lblVorname.AutoSize = True
        Me.lblVorname.Location = New System.Drawing.Point(19, 102)
        Me.lblVorname.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVorname.Name = "lblVorname"
        Me.lblVorname.Size = New System.Drawing.Size(120, 22)
        Me.lblVorname.TabIndex = 17
        Me.lblVorname.Text = "Vorname"
        Me.lblVorname.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'chkLeistungszeitraum
        '
        Me.chkLeistungszeitraum.AutoSize = True
        Me.chkLeistungszeitraum.Location = New System.Drawing.Point(312, 101)
        Me.chkLeistungszeitraum.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkLeistungszeitraum.Name = "chkLeistungszeitraum"
        Me.chkLeistungszeitraum.Size = New System.Drawing.Size(53, 25)
        Me.chkLeistungszeitraum.TabIndex = 5
        Me.chkLeistungszeitraum.Text = "bis"
        Me.chkLeistungszeitraum.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkLeistungszeitraum.UseVisualStyleBackColor = True
        '
        'cmdFaellig_plus1Monat
        '
        Me.cmdFaellig_plus1Monat.Location = New System.Drawing.Point(475, 128)
        Me.cmdFaellig_plus1Monat.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdFaellig_plus1Monat.Name = "cmdFaellig_plus1Monat"
        Me.cmdFaellig_plus1Monat.Size = New System.Drawing.Size(67, 31)
        Me.cmdFaellig_plus1Monat.TabIndex = 10
        Me.cmdFaellig_plus1Monat.Text = "1 Monat"
        '
        'cmdFaellig_plus21
        '
        Me.cmdFaellig_plus21.Location = New System.Drawing.Point(403, 128)
        Me.cmdFaellig_plus21.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdFaellig_plus21.Name = "cmdFaellig_plus21"
        Me.cmdFaellig_plus21.Size = New System.Drawing.Size(67, 31)
        Me.cmdFaellig_plus21.TabIndex = 9
        Me.cmdFaellig_plus21.Text = "21 Tage"
        '
        'cmdFaellig_plus14
        '
        Me.cmdFaellig_plus14.Location = New System.Drawing.Point(331, 128)
        Me.cmdFaellig_plus14.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdFaellig_plus14.Name = "cmdFaellig_plus14"
        Me.cmdFaellig_plus14.Size = New System.Drawing.Size(67, 31)
        Me.cmdFaellig_plus14.TabIndex = 8
        Me.cmdFaellig_plus14.Text = "14 Tage"
        '
        'dtpLeistungsdatumBis
        '
        Me.dtpLeistungsdatumBis.CalendarForeColor = System.Drawing.SystemColors.Control
        Me.dtpLeistungsdatumBis.Enabled = False
        Me.dtpLeistungsdatumBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpLeistungsdatumBis.Location = New System.Drawing.Point(368, 99)
        Me.dtpLeistungsdatumBis.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dtpLeistungsdatumBis.Name = "dtpLeistungsdatumBis"
        Me.dtpLeistungsdatumBis.Size = New System.Drawing.Size(173, 28)
        Me.dtpLeistungsdatumBis.TabIndex = 6
        '
        'dtpFaelligkeit
        '
        Me.dtpFaelligkeit.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFaelligkeit.Location = New System.Drawing.Point(144, 129)
        Me.dtpFaelligkeit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dtpFaelligkeit.Name = "dtpFaelligkeit"
        Me.dtpFaelligkeit.Size = New System.Drawing.Size(160, 28)
        Me.dtpFaelligkeit.TabIndex = 7
        '
        'dtpLeistungsdatumVon
        '
        Me.dtpLeistungsdatumVon.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpLeistungsdatumVon.Location = New System.Drawing.Point(144, 99)
        Me.dtpLeistungsdatumVon.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dtpLeistungsdatumVon.Name = "dtpLeistungsdatumVon"
        Me.dtpLeistungsdatumVon.Size = New System.Drawing.Size(160, 28)
        Me.dtpLeistungsdatumVon.TabIndex = 4
        '
        'txtAdresse
        '
        Me.txtAdresse.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAdresse.Enabled = False
        Me.txtAdresse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtAdresse.Location = New System.Drawing.Point(384, 198)
        Me.txtAdresse.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAdresse.Multiline = True
        Me.txtAdresse.Name = "txtAdresse"
        Me.txtAdresse.Size = New System.Drawing.Size(123, 34)
        Me.txtAdresse.TabIndex = 12
        Me.txtAdresse.Visible = False
        '
        'txtKaeufer_Ort
        '
        Me.txtKaeufer_Ort.Location = New System.Drawing.Point(245, 191)
        Me.txtKaeufer_Ort.Margin = New System.Windows.Forms.Padding(4)
        Me.txtKaeufer_Ort.Name = "txtKaeufer_Ort"
        Me.txtKaeufer_Ort.Size = New System.Drawing.Size(296, 28)
        Me.txtKaeufer_Ort.TabIndex = 8
        Me.txtKaeufer_Ort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'txtKaeufer_PLZ
        '
        Me.txtKaeufer_PLZ.Location = New System.Drawing.Point(144, 191)
        Me.txtKaeufer_PLZ.Margin = New System.Windows.Forms.Padding(4)
        Me.txtKaeufer_PLZ.Name = "txtKaeufer_PLZ"
        Me.txtKaeufer_PLZ.Size = New System.Drawing.Size(93, 28)
        Me.txtKaeufer_PLZ.TabIndex = 7
        Me.txtKaeufer_PLZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'txtKaeufer_Strasse
        '
        Me.txtKaeufer_Strasse.Location = New System.Drawing.Point(144, 160)
        Me.txtKaeufer_Strasse.Margin = New System.Windows.Forms.Padding(4)
        Me.txtKaeufer_Strasse.Name = "txtKaeufer_Strasse"
        Me.txtKaeufer_Strasse.Size = New System.Drawing.Size(397, 28)
        Me.txtKaeufer_Strasse.TabIndex = 6
        Me.txtKaeufer_Strasse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'txtKaeufer_Name
        '
        Me.txtKaeufer_Name.Location = New System.Drawing.Point(144, 68)
        Me.txtKaeufer_Name.Margin = New System.Windows.Forms.Padding(4)
        Me.txtKaeufer_Name.Name = "txtKaeufer_Name"
        Me.txtKaeufer_Name.Size = New System.Drawing.Size(397, 28)
        Me.txtKaeufer_Name.TabIndex = 3
        Me.txtKaeufer_Name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'txtBriefanrede
        '
        Me.txtBriefanrede.Location = New System.Drawing.Point(144, 222)
        Me.txtBriefanrede.Margin = New System.Windows.Forms.Padding(4)
        Me.txtBriefanrede.Name = "txtBriefanrede"
        Me.txtBriefanrede.Size = New System.Drawing.Size(307, 28)
        Me.txtBriefanrede.TabIndex = 9
        Me.txtBriefanrede.ReadOnly = True
        Me.txtBriefanrede.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'txtAdressat
        '
        Me.txtAdressat.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdressat.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAdressat.Location = New System.Drawing.Point(393, 187)
        Me.txtAdressat.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAdressat.Name = "txtAdressat"
        Me.txtAdressat.ReadOnly = True
        Me.txtAdressat.Size = New System.Drawing.Size(84, 15)
        Me.txtAdressat.TabIndex = 11
        Me.txtAdressat.Visible = False
        '
        'txtGeschaeftszeichzenEmpfaenger
        '
        Me.txtGeschaeftszeichzenEmpfaenger.Location = New System.Drawing.Point(413, 68)
        Me.txtGeschaeftszeichzenEmpfaenger.Margin = New System.Windows.Forms.Padding(4)
        Me.txtGeschaeftszeichzenEmpfaenger.Name = "txtGeschaeftszeichzenEmpfaenger"
        Me.txtGeschaeftszeichzenEmpfaenger.Size = New System.Drawing.Size(128, 28)
        Me.txtGeschaeftszeichzenEmpfaenger.TabIndex = 3
        Me.txtGeschaeftszeichzenEmpfaenger.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'txtGeschaeftszeichen
        '
        Me.txtGeschaeftszeichen.Location = New System.Drawing.Point(144, 68)
        Me.txtGeschaeftszeichen.Margin = New System.Windows.Forms.Padding(4)
        Me.txtGeschaeftszeichen.Name = "txtGeschaeftszeichen"
        Me.txtGeschaeftszeichen.Size = New System.Drawing.Size(168, 28)
        Me.txtGeschaeftszeichen.TabIndex = 2
        Me.txtGeschaeftszeichen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'lblAdresseManuell
        '
        Me.lblAdresseManuell.AutoSize = True
        Me.lblAdresseManuell.Location = New System.Drawing.Point(237, 197)
        Me.lblAdresseManuell.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAdresseManuell.Name = "lblAdresseManuell"
        Me.lblAdresseManuell.Size = New System.Drawing.Size(73, 16)
        Me.lblAdresseManuell.TabIndex = 3
        Me.lblAdresseManuell.Text = "Adressat ..."
        Me.lblAdresseManuell.Visible = False
        '
        'lblKaeufer_Ort
        '
        Me.lblKaeufer_Ort.AutoSize = True
        Me.lblKaeufer_Ort.Location = New System.Drawing.Point(195, 310)
        Me.lblKaeufer_Ort.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKaeufer_Ort.Name = "lblKaeufer_Ort"
        Me.lblKaeufer_Ort.Size = New System.Drawing.Size(24, 16)
        Me.lblKaeufer_Ort.TabIndex = 2
        Me.lblKaeufer_Ort.Text = "Ort"
        Me.lblKaeufer_Ort.Visible = False
        '
        'lblKaeufer_PLZ
        '
        Me.lblKaeufer_PLZ.AutoSize = True
        Me.lblKaeufer_PLZ.Location = New System.Drawing.Point(19, 194)
        Me.lblKaeufer_PLZ.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKaeufer_PLZ.Name = "lblKaeufer_PLZ"
        Me.lblKaeufer_PLZ.Size = New System.Drawing.Size(120, 22)
        Me.lblKaeufer_PLZ.TabIndex = 2
        Me.lblKaeufer_PLZ.Text = "PLZ / Ort"
        Me.lblKaeufer_PLZ.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'lblKaeufer_Strasse
        '
        Me.lblKaeufer_Strasse.AutoSize = True
        Me.lblKaeufer_Strasse.Location = New System.Drawing.Point(19, 164)
        Me.lblKaeufer_Strasse.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKaeufer_Strasse.Name = "lblKaeufer_Strasse"
        Me.lblKaeufer_Strasse.Size = New System.Drawing.Size(120, 22)
        Me.lblKaeufer_Strasse.TabIndex = 2
        Me.lblKaeufer_Strasse.Text = "Straße"
        Me.lblKaeufer_Strasse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'lblKaufer_name
        '
        Me.lblKaufer_name.Location = New System.Drawing.Point(19, 71)
        Me.lblKaufer_name.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKaufer_name.Name = "lblKaufer_name"
        Me.lblKaufer_name.Size = New System.Drawing.Size(120, 22)
        Me.lblKaufer_name.TabIndex = 2
        Me.lblKaufer_name.Text = "Name / Firma"
        Me.lblKaufer_name.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'lblBriefanrede
        '
        Me.lblBriefanrede.AutoSize = True
        Me.lblBriefanrede.Location = New System.Drawing.Point(19, 225)
        Me.lblBriefanrede.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBriefanrede.Name = "lblBriefanrede"
        Me.lblBriefanrede.Size = New System.Drawing.Size(120, 22)
        Me.lblBriefanrede.TabIndex = 2
        Me.lblBriefanrede.Text = "Briefanrede"
        Me.lblBriefanrede.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'lblLeistungsdatumVon
        '
        Me.lblLeistungsdatumVon.Location = New System.Drawing.Point(19, 102)
        Me.lblLeistungsdatumVon.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLeistungsdatumVon.Name = "lblLeistungsdatumVon"
        Me.lblLeistungsdatumVon.Size = New System.Drawing.Size(120, 22)
        Me.lblLeistungsdatumVon.TabIndex = 1
        Me.lblLeistungsdatumVon.Text = "Leistung"
        Me.lblLeistungsdatumVon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'lblFaelligkeit
        '
        Me.lblFaelligkeit.AutoSize = True
        Me.lblFaelligkeit.Location = New System.Drawing.Point(19, 133)
        Me.lblFaelligkeit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFaelligkeit.Name = "lblFaelligkeit"
        Me.lblFaelligkeit.Size = New System.Drawing.Size(120, 22)
        Me.lblFaelligkeit.TabIndex = 1
        Me.lblFaelligkeit.Text = "Fälligkeit"
        Me.lblFaelligkeit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'lblAdresskuerzel
        '
        Me.lblAdresskuerzel.AutoSize = True
        Me.lblAdresskuerzel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAdresskuerzel.Location = New System.Drawing.Point(381, 197)
        Me.lblAdresskuerzel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAdresskuerzel.Name = "lblAdresskuerzel"
        Me.lblAdresskuerzel.Size = New System.Drawing.Size(85, 16)
        Me.lblAdresskuerzel.TabIndex = 1
        Me.lblAdresskuerzel.Text = "Adresskürzel"
        Me.lblAdresskuerzel.Visible = False
        '
        'lblGeschaeftszeichenEmpfaenger
        '
        Me.lblGeschaeftszeichenEmpfaenger.AutoSize = True
        Me.lblGeschaeftszeichenEmpfaenger.Location = New System.Drawing.Point(323, 72)
        Me.lblGeschaeftszeichenEmpfaenger.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblGeschaeftszeichenEmpfaenger.Name = "lblGeschaeftszeichenEmpfaenger"
        Me.lblGeschaeftszeichenEmpfaenger.Size = New System.Drawing.Size(88, 22)
        Me.lblGeschaeftszeichenEmpfaenger.TabIndex = 0
        Me.lblGeschaeftszeichenEmpfaenger.Text = "Ihr Zeichen"
        Me.lblGeschaeftszeichenEmpfaenger.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'lblGeschäftszeichen
        '
        Me.lblGeschäftszeichen.AutoSize = True
        Me.lblGeschäftszeichen.Location = New System.Drawing.Point(19, 72)
        Me.lblGeschäftszeichen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblGeschäftszeichen.Name = "lblGeschäftszeichen"
        Me.lblGeschäftszeichen.Size = New System.Drawing.Size(120, 22)
        Me.lblGeschäftszeichen.TabIndex = 0
        Me.lblGeschäftszeichen.Text = "Unser Zeichen"
        Me.lblGeschäftszeichen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        '
        'frRechnungsnummer
        '
        Me.frRechnungsnummer.Controls.Add(Me.optRNaus)
        Me.frRechnungsnummer.Controls.Add(Me.txtRNmanuell)
        Me.frRechnungsnummer.Controls.Add(Me.optRNmanuell)
        Me.frRechnungsnummer.Controls.Add(Me.txtRNautomatisch)
        Me.frRechnungsnummer.Controls.Add(Me.optRNautomatisch)
        Me.frRechnungsnummer.Location = New System.Drawing.Point(144, 34)
        Me.frRechnungsnummer.Margin = New System.Windows.Forms.Padding(4)
        Me.frRechnungsnummer.Name = "frRechnungsnummer"
        Me.frRechnungsnummer.Padding = New System.Windows.Forms.Padding(4)
        Me.frRechnungsnummer.Size = New System.Drawing.Size(400, 30)
        Me.frRechnungsnummer.TabIndex = 4
        '
        'optRNaus
        '
        Me.optRNaus.Location = New System.Drawing.Point(221, 0)
        Me.optRNaus.Margin = New System.Windows.Forms.Padding(4)
        Me.optRNaus.Name = "optRNaus"
        Me.optRNaus.Size = New System.Drawing.Size(75, 27)
        Me.optRNaus.TabIndex = 4
        Me.optRNaus.TabStop = True
        Me.optRNaus.Text = "keine"
        Me.optRNaus.UseVisualStyleBackColor = True
        '
        'txtRNmanuell
        '
        Me.txtRNmanuell.Location = New System.Drawing.Point(299, 0)
        Me.txtRNmanuell.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRNmanuell.Name = "txtRNmanuell"
        Me.txtRNmanuell.Size = New System.Drawing.Size(96, 28)
        Me.txtRNmanuell.TabIndex = 3
        Me.txtRNmanuell.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRNmanuell.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'optRNmanuell
        '
        Me.optRNmanuell.Location = New System.Drawing.Point(125, 0)
        Me.optRNmanuell.Margin = New System.Windows.Forms.Padding(4)
        Me.optRNmanuell.Name = "optRNmanuell"
        Me.optRNmanuell.Size = New System.Drawing.Size(93, 27)
        Me.optRNmanuell.TabIndex = 2
        Me.optRNmanuell.TabStop = True
        Me.optRNmanuell.Text = "manuell"
        Me.optRNmanuell.UseVisualStyleBackColor = True
        '
        'txtRNautomatisch
        '
        Me.txtRNautomatisch.Location = New System.Drawing.Point(299, 0)
        Me.txtRNautomatisch.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRNautomatisch.Name = "txtRNautomatisch"
        Me.txtRNautomatisch.Size = New System.Drawing.Size(96, 28)
        Me.txtRNautomatisch.TabIndex = 1
        Me.txtRNautomatisch.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRNautomatisch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'optRNautomatisch
        '
        Me.optRNautomatisch.Location = New System.Drawing.Point(0, 0)
        Me.optRNautomatisch.Margin = New System.Windows.Forms.Padding(4)
        Me.optRNautomatisch.Name = "optRNautomatisch"
        Me.optRNautomatisch.Size = New System.Drawing.Size(123, 27)
        Me.optRNautomatisch.TabIndex = 0
        Me.optRNautomatisch.TabStop = True
        Me.optRNautomatisch.Text = "automatisch"
        Me.optRNautomatisch.UseVisualStyleBackColor = True
        '
        'frVorsteuerabzug
        '
        Me.frVorsteuerabzug.Controls.Add(Me.optVorsteuer)
        Me.frVorsteuerabzug.Controls.Add(Me.optKeineVorsteuer)
        Me.frVorsteuerabzug.Location = New System.Drawing.Point(215, 65)
        Me.frVorsteuerabzug.Margin = New System.Windows.Forms.Padding(4)
        Me.frVorsteuerabzug.Name = "frVorsteuerabzug"
        Me.frVorsteuerabzug.Padding = New System.Windows.Forms.Padding(4)
        Me.frVorsteuerabzug.Size = New System.Drawing.Size(327, 30)
        Me.frVorsteuerabzug.TabIndex = 3
        '
        'optVorsteuer
        '
        Me.optVorsteuer.Location = New System.Drawing.Point(85, 0)
        Me.optVorsteuer.Margin = New System.Windows.Forms.Padding(4)
        Me.optVorsteuer.Name = "optVorsteuer"
        Me.optVorsteuer.Size = New System.Drawing.Size(67, 27)
        Me.optVorsteuer.TabIndex = 1
        Me.optVorsteuer.TabStop = True
        Me.optVorsteuer.Text = "ja"
        Me.optVorsteuer.UseVisualStyleBackColor = True
        '
        'optKeineVorsteuer
        '
        Me.optKeineVorsteuer.Location = New System.Drawing.Point(0, 0)
        Me.optKeineVorsteuer.Margin = New System.Windows.Forms.Padding(4)
        Me.optKeineVorsteuer.Name = "optKeineVorsteuer"
        Me.optKeineVorsteuer.Size = New System.Drawing.Size(80, 27)
        Me.optKeineVorsteuer.TabIndex = 0
        Me.optKeineVorsteuer.TabStop = True
        Me.optKeineVorsteuer.Text = "nein"
        Me.optKeineVorsteuer.UseVisualStyleBackColor = True
        '
        'frRechnungsart
        '
        Me.frRechnungsart.Controls.Add(Me.cmdPKHErklaerungen)
        Me.frRechnungsart.Controls.Add(Me.optVorschussrechnung)
        Me.frRechnungsart.Controls.Add(Me.opt464bStPO)
        Me.frRechnungsart.Controls.Add(Me.opt55RVGVorschuss)
        Me.frRechnungsart.Controls.Add(Me.opt55RVGPKH)
        Me.frRechnungsart.Controls.Add(Me.opt55RVG)
        Me.frRechnungsart.Controls.Add(Me.opt11RVG)
        Me.frRechnungsart.Controls.Add(Me.optRechnung)
        Me.frRechnungsart.Location = New System.Drawing.Point(19, 37)
        Me.frRechnungsart.Margin = New System.Windows.Forms.Padding(4)
        Me.frRechnungsart.Name = "frRechnungsart"
        Me.frRechnungsart.Padding = New System.Windows.Forms.Padding(4)
        Me.frRechnungsart.Size = New System.Drawing.Size(523, 113)
        Me.frRechnungsart.TabIndex = 2
        '
        'optVorschussrechnung
        '
        Me.optVorschussrechnung.Location = New System.Drawing.Point(0, 85)
        Me.optVorschussrechnung.Margin = New System.Windows.Forms.Padding(4)
        Me.optVorschussrechnung.Name = "optVorschussrechnung"
        Me.optVorschussrechnung.Size = New System.Drawing.Size(259, 27)
        Me.optVorschussrechnung.TabIndex = 3
        Me.optVorschussrechnung.TabStop = True
        Me.optVorschussrechnung.Text = "Vorschuss an Mandanten"
        Me.optVorschussrechnung.UseVisualStyleBackColor = True
        '
        'opt464bStPO
        '
        Me.opt464bStPO.Location = New System.Drawing.Point(0, 57)
        Me.opt464bStPO.Margin = New System.Windows.Forms.Padding(4)
        Me.opt464bStPO.Name = "opt464bStPO"
        Me.opt464bStPO.Size = New System.Drawing.Size(259, 27)
        Me.opt464bStPO.TabIndex = 2
        Me.opt464bStPO.TabStop = True
        Me.opt464bStPO.Text = "§ 464b StPO Freispruch"
        Me.opt464bStPO.UseVisualStyleBackColor = True
        '
        'opt55RVGVorschuss
        '
        Me.opt55RVGVorschuss.Location = New System.Drawing.Point(264, 28)
        Me.opt55RVGVorschuss.Margin = New System.Windows.Forms.Padding(4)
        Me.opt55RVGVorschuss.Name = "opt55RVGVorschuss"
        Me.opt55RVGVorschuss.Size = New System.Drawing.Size(259, 27)
        Me.opt55RVGVorschuss.TabIndex = 5
        Me.opt55RVGVorschuss.TabStop = True
        Me.opt55RVGVorschuss.Text = "§§ 47, 55 RVG Vorschuss Pflichtv."
        Me.opt55RVGVorschuss.UseVisualStyleBackColor = True
        '
        'opt55RVGPKH
        '
        Me.opt55RVGPKH.Name = "opt55RVGPKH"
        Me.opt55RVGPKH.TabIndex = 6
        Me.opt55RVGPKH.Location = New System.Drawing.Point(264, 57)
        Me.opt55RVGPKH.Size = New System.Drawing.Size(259, 27)
        Me.opt55RVGPKH.TabStop = True
        Me.opt55RVGPKH.Text = "§ 55 RVG Prozesskostenhilfe"
        Me.opt55RVGPKH.UseVisualStyleBackColor = True
        '
        'opt55RVG
        '
        Me.opt55RVG.Location = New System.Drawing.Point(264, 0)
        Me.opt55RVG.Margin = New System.Windows.Forms.Padding(4)
        Me.opt55RVG.Name = "opt55RVG"
        Me.opt55RVG.Size = New System.Drawing.Size(259, 27)
        Me.opt55RVG.TabIndex = 4
        Me.opt55RVG.TabStop = True
        Me.opt55RVG.Text = "§ 55 RVG Pflichtverteidigung"
        Me.opt55RVG.UseVisualStyleBackColor = True
        '
        'opt11RVG
        '
        Me.opt11RVG.Location = New System.Drawing.Point(0, 28)
        Me.opt11RVG.Margin = New System.Windows.Forms.Padding(4)
        Me.opt11RVG.Name = "opt11RVG"
        Me.opt11RVG.Size = New System.Drawing.Size(259, 27)
        Me.opt11RVG.TabIndex = 1
        Me.opt11RVG.TabStop = True
        Me.opt11RVG.Text = "§ 11 RVG Festsetzung"
        Me.opt11RVG.UseVisualStyleBackColor = True
        '
        'optRechnung
        '
        Me.optRechnung.Location = New System.Drawing.Point(0, 0)
        Me.optRechnung.Margin = New System.Windows.Forms.Padding(4)
        Me.optRechnung.Name = "optRechnung"
        Me.optRechnung.Size = New System.Drawing.Size(259, 27)
        Me.optRechnung.TabIndex = 0
        Me.optRechnung.TabStop = True
        Me.optRechnung.Text = "Rechnung an Mandanten"
        Me.optRechnung.UseVisualStyleBackColor = True
        '
        'frVerguetungsart
        '
        Me.frVerguetungsart.Controls.Add(Me.optPKH)
        Me.frVerguetungsart.Controls.Add(Me.optPflichtverteidiger)
        Me.frVerguetungsart.Controls.Add(Me.optWahlanwalt)
        Me.frVerguetungsart.Location = New System.Drawing.Point(19, 34)
        Me.frVerguetungsart.Margin = New System.Windows.Forms.Padding(4)
        Me.frVerguetungsart.Name = "frVerguetungsart"
        Me.frVerguetungsart.Padding = New System.Windows.Forms.Padding(4)
        Me.frVerguetungsart.Size = New System.Drawing.Size(523, 30)
        Me.frVerguetungsart.TabIndex = 1
        '
        'optPKH
        '
        Me.optPKH.Location = New System.Drawing.Point(360, 0)
        Me.optPKH.Margin = New System.Windows.Forms.Padding(4)
        Me.optPKH.Name = "optPKH"
        Me.optPKH.Size = New System.Drawing.Size(147, 27)
        Me.optPKH.TabIndex = 2
        Me.optPKH.TabStop = True
        Me.optPKH.Text = "PKH/VKH"
        Me.optPKH.UseVisualStyleBackColor = True
        '
        'optPflichtverteidiger
        '
        Me.optPflichtverteidiger.Location = New System.Drawing.Point(160, 0)
        Me.optPflichtverteidiger.Margin = New System.Windows.Forms.Padding(4)
        Me.optPflichtverteidiger.Name = "optPflichtverteidiger"
        Me.optPflichtverteidiger.Size = New System.Drawing.Size(187, 27)
        Me.optPflichtverteidiger.TabIndex = 1
        Me.optPflichtverteidiger.TabStop = True
        Me.optPflichtverteidiger.Text = "Pflichtverteidiger"
        Me.optPflichtverteidiger.UseVisualStyleBackColor = True
        '
        'optWahlanwalt
        '
        Me.optWahlanwalt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optWahlanwalt.Location = New System.Drawing.Point(0, 0)
        Me.optWahlanwalt.Margin = New System.Windows.Forms.Padding(4)
        Me.optWahlanwalt.Name = "optWahlanwalt"
        Me.optWahlanwalt.Size = New System.Drawing.Size(147, 27)
        Me.optWahlanwalt.TabIndex = 0
        Me.optWahlanwalt.TabStop = True
        Me.optWahlanwalt.Text = "Wahlanwalt"
        Me.optWahlanwalt.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 4)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Verfahrensdaten erfassen:"
        Me.Label1.Visible = False
        '
        'tvTreeView
        '
        Me.tvTreeView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvTreeView.Cursor = System.Windows.Forms.Cursors.Default
        Me.tvTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvTreeView.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.tvTreeView.FullRowSelect = True
        Me.tvTreeView.HideSelection = False
        Me.tvTreeView.ImageIndex = 0
        Me.tvTreeView.ImageList = Me.ImageListTreeView
        Me.tvTreeView.Indent = 16
        Me.tvTreeView.ItemHeight = 26
        Me.tvTreeView.Location = New System.Drawing.Point(0, 48)
        Me.tvTreeView.Margin = New System.Windows.Forms.Padding(4)
        Me.tvTreeView.Name = "tvTreeView"
        Me.tvTreeView.SelectedImageIndex = 0
        Me.tvTreeView.ShowLines = False
        Me.tvTreeView.Size = New System.Drawing.Size(449, 704)
        Me.tvTreeView.TabIndex = 8
        '
        'ImageListTreeView
        '
        Me.ImageListTreeView.ImageStream = CType(resources.GetObject("ImageListTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTreeView.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTreeView.Images.SetKeyName(0, "ordnerzu.gif")
        Me.ImageListTreeView.Images.SetKeyName(1, "ordnerauf.gif")
        Me.ImageListTreeView.Images.SetKeyName(2, "blatt.gif")
        Me.ImageListTreeView.Images.SetKeyName(3, "blattauf.gif")
        Me.ImageListTreeView.Images.SetKeyName(4, "24NewRVG.gif")
        '
        'PanelTreeViewToolStrip
        '
        Me.PanelTreeViewToolStrip.BackColor = System.Drawing.Color.White
        Me.PanelTreeViewToolStrip.Controls.Add(Me.ToolStripTreeView)
        Me.PanelTreeViewToolStrip.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTreeViewToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.PanelTreeViewToolStrip.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelTreeViewToolStrip.Name = "PanelTreeViewToolStrip"
        Me.PanelTreeViewToolStrip.Size = New System.Drawing.Size(449, 48)
        Me.PanelTreeViewToolStrip.TabIndex = 4
        '
        'ToolStripTreeView
        '
        Me.ToolStripTreeView.AutoSize = False
        Me.ToolStripTreeView.BackColor = System.Drawing.Color.White
        Me.ToolStripTreeView.CanOverflow = False
        Me.ToolStripTreeView.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripTreeView.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStripTreeView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_Gebuhr_GebuehrenundAuslagen, Me.ToolStripSeparator6, Me.ts_Gebuehr_Verfahrensdaten})
        Me.ToolStripTreeView.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripTreeView.Name = "ToolStripTreeView"
        Me.ToolStripTreeView.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripTreeView.Size = New System.Drawing.Size(449, 36)
        Me.ToolStripTreeView.TabIndex = 4
        Me.ToolStripTreeView.Text = "ToolStrip1"
        '
        'ts_Gebuhr_GebuehrenundAuslagen
        '
        Me.ts_Gebuhr_GebuehrenundAuslagen.Checked = True
        Me.ts_Gebuhr_GebuehrenundAuslagen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ts_Gebuhr_GebuehrenundAuslagen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_Gebuhr_GebuehrenundAuslagen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Gebuhr_GebuehrenundAuslagen.Margin = New System.Windows.Forms.Padding(0)
        Me.ts_Gebuhr_GebuehrenundAuslagen.Name = "ts_Gebuhr_GebuehrenundAuslagen"
        Me.ts_Gebuhr_GebuehrenundAuslagen.Size = New System.Drawing.Size(221, 30)
        Me.ts_Gebuhr_GebuehrenundAuslagen.Text = "&Gebühren"
        Me.ts_Gebuhr_GebuehrenundAuslagen.ToolTipText = "Gebühren und Auslagen"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 30)
        Me.ToolStripSeparator6.Visible = False
        '
        'ts_Gebuehr_Verfahrensdaten
        '
        Me.ts_Gebuehr_Verfahrensdaten.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_Gebuehr_Verfahrensdaten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Gebuehr_Verfahrensdaten.Margin = New System.Windows.Forms.Padding(0)
        Me.ts_Gebuehr_Verfahrensdaten.Name = "ts_Gebuehr_Verfahrensdaten"
        Me.ts_Gebuehr_Verfahrensdaten.Size = New System.Drawing.Size(222, 30)
        Me.ts_Gebuehr_Verfahrensdaten.Text = "&Verfahrensdaten"
        Me.ts_Gebuehr_Verfahrensdaten.ToolTipText = "Verfahrensdaten"
        '
        'SplitContainerBerechnung
        '
        Me.SplitContainerBerechnung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerBerechnung.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerBerechnung.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainerBerechnung.Name = "SplitContainerBerechnung"
        Me.SplitContainerBerechnung.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerBerechnung.Panel1
        '
        Me.SplitContainerBerechnung.Panel1.AutoScroll = True
        Me.SplitContainerBerechnung.Panel1.Controls.Add(Me.PicBoxLogo)
        Me.SplitContainerBerechnung.Panel1.Controls.Add(Me.lblHinweis)
        Me.SplitContainerBerechnung.Panel1.Controls.Add(Me.lvAuswahl2)
        Me.SplitContainerBerechnung.Panel1.Controls.Add(Me.tsGemeinsamerWert)
        Me.SplitContainerBerechnung.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainerBerechnung.Panel1MinSize = 50
        '
        'SplitContainerBerechnung.Panel2
        '
        Me.SplitContainerBerechnung.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.SplitContainerBerechnung.Panel2.Controls.Add(Me.lblRechnungGesamt)
        Me.SplitContainerBerechnung.Panel2.Controls.Add(Me.pnlHinweise)
        Me.SplitContainerBerechnung.Panel2.Controls.Add(Me.PanelBerechnung)
        Me.SplitContainerBerechnung.Panel2.Controls.Add(Me.tabAngelegenheiten)
        Me.SplitContainerBerechnung.Panel2.Controls.Add(Me.ts_Rechnung)
        Me.SplitContainerBerechnung.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainerBerechnung.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainerBerechnung.Size = New System.Drawing.Size(1073, 752)
        Me.SplitContainerBerechnung.SplitterDistance = 297
        Me.SplitContainerBerechnung.SplitterWidth = 5
        Me.SplitContainerBerechnung.TabIndex = 0
        '
        'PicBoxLogo
        '
        Me.PicBoxLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicBoxLogo.BackColor = System.Drawing.Color.White
        Me.PicBoxLogo.Image = CType(resources.GetObject("PicBoxLogo.Image"), System.Drawing.Image)
        Me.PicBoxLogo.Location = New System.Drawing.Point(657, 10)
        Me.PicBoxLogo.Margin = New System.Windows.Forms.Padding(4)
        Me.PicBoxLogo.Name = "PicBoxLogo"
        Me.PicBoxLogo.Size = New System.Drawing.Size(180, 177)
        Me.PicBoxLogo.TabIndex = 2
        Me.PicBoxLogo.TabStop = False
        '
        'lblHinweis
        '
        Me.lblHinweis.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblHinweis.AutoSize = True
        Me.lblHinweis.BackColor = System.Drawing.SystemColors.Window
        Me.lblHinweis.Location = New System.Drawing.Point(293, 115)
        Me.lblHinweis.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(193, 32)
        Me.lblHinweis.TabIndex = 1
        Me.lblHinweis.Text = "Sie haben im linken Bereich " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "noch keine Gebühr ausgewählt!"
        '
        'lvAuswahl2
        '
        Me.lvAuswahl2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvAuswahl2.BackColor = System.Drawing.SystemColors.Window
        Me.lvAuswahl2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.gebuehr, Me.www})
        Me.lvAuswahl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvAuswahl2.FullRowSelect = True
        Me.lvAuswahl2.HideSelection = False
        Me.lvAuswahl2.Location = New System.Drawing.Point(0, 27)
        Me.lvAuswahl2.Margin = New System.Windows.Forms.Padding(4)
        Me.lvAuswahl2.MultiSelect = False
        Me.lvAuswahl2.Name = "lvAuswahl2"
        Me.lvAuswahl2.Size = New System.Drawing.Size(922, 269)
        Me.lvAuswahl2.TabIndex = 0
        Me.lvAuswahl2.TileSize = New System.Drawing.Size(1, 30)
        Me.lvAuswahl2.UseCompatibleStateImageBehavior = False
        Me.lvAuswahl2.View = System.Windows.Forms.View.List
        '
        'gebuehr
        '
        Me.gebuehr.Width = 400
        '
        'tsGemeinsamerWert
        '
        Me.tsGemeinsamerWert.AutoSize = False
        Me.tsGemeinsamerWert.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsGemeinsamerWert.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsGemeinsamerWert.ImageScalingSize = New System.Drawing.Size(18, 18)
        Me.tsGemeinsamerWert.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslblGemeinsamerWert, Me.tstxtGemeinsamerWert, Me.tslblGemeinsamerWertEuro, Me.ToolStripButtonUSteuersatz, Me.tslblUSt, Me.ToolStripButtonRVG, Me.ToolStrip_Platzhalter})
        Me.tsGemeinsamerWert.Location = New System.Drawing.Point(0, 0)
        Me.tsGemeinsamerWert.Name = "tsGemeinsamerWert"
        Me.tsGemeinsamerWert.Padding = New System.Windows.Forms.Padding(16, 0, 8, 0)
        Me.tsGemeinsamerWert.Size = New System.Drawing.Size(1073, 58)
        Me.tsGemeinsamerWert.TabIndex = 3
        Me.tsGemeinsamerWert.Text = "tsGemeinsamerWert"
        '
        'tslblGemeinsamerWert
        '
        Me.tslblGemeinsamerWert.AutoSize = False
        Me.tslblGemeinsamerWert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tslblGemeinsamerWert.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.tslblGemeinsamerWert.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.tslblGemeinsamerWert.Image = CType(resources.GetObject("tslblGemeinsamerWert.Image"), System.Drawing.Image)
        Me.tslblGemeinsamerWert.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tslblGemeinsamerWert.Name = "tslblGemeinsamerWert"
        Me.tslblGemeinsamerWert.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.tslblGemeinsamerWert.Size = New System.Drawing.Size(330, 52)
        Me.tslblGemeinsamerWert.Tag = "Zweizeilig"
        Me.tslblGemeinsamerWert.Text = "Gemeinsamer Wert" & Global.Microsoft.VisualBasic.ChrW(10) & "gilt für alle Wertgebühren dieser Angelegenheit"
        Me.tslblGemeinsamerWert.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tstxtGemeinsamerWert
        '
        Me.tstxtGemeinsamerWert.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tstxtGemeinsamerWert.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.tstxtGemeinsamerWert.Margin = New System.Windows.Forms.Padding(24, 0, 0, 0)
        Me.tstxtGemeinsamerWert.Name = "tstxtGemeinsamerWert"
        Me.tstxtGemeinsamerWert.Size = New System.Drawing.Size(120, 58)
        Me.tstxtGemeinsamerWert.Tag = "Feld:Wert"
        Me.tstxtGemeinsamerWert.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tstxtGemeinsamerWert.ToolTipText = "Gegenstandswert, nach dem mehrere Wertgebühren berechnet werden (Enter übernimmt " &
    "den Wert)"
        '
        'tslblGemeinsamerWertEuro
        '
        Me.tslblGemeinsamerWertEuro.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.tslblGemeinsamerWertEuro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.tslblGemeinsamerWertEuro.Margin = New System.Windows.Forms.Padding(2, 0, 14, 0)
        Me.tslblGemeinsamerWertEuro.Name = "tslblGemeinsamerWertEuro"
        Me.tslblGemeinsamerWertEuro.Size = New System.Drawing.Size(24, 58)
        Me.tslblGemeinsamerWertEuro.Tag = "Feld:Wert"

    End Sub

End Class
