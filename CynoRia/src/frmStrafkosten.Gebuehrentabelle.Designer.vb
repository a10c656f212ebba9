Partial Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    '       Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    '       Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(frmStrafkosten))
        Me.lblSumme.AutoSize = True
        Me.lblSumme.Location = New System.Drawing.Point(151, 164)
        Me.lblSumme.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSumme.Name = "lblSumme"
        Me.lblSumme.Size = New System.Drawing.Size(223, 16)
        Me.lblSumme.TabIndex = 0
        Me.lblSumme.Text = "Summe ohne Auslagen und Steuern:"
        Me.lblSumme.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvGebuehren
        '
        Me.dgvGebuehren.AllowUserToAddRows = False
        Me.dgvGebuehren.AllowUserToDeleteRows = False
        Me.dgvGebuehren.AllowUserToResizeColumns = False
        Me.dgvGebuehren.AllowUserToResizeRows = False
        Me.dgvGebuehren.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvGebuehren.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvGebuehren.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvGebuehren.ColumnHeadersHeight = 29
        Me.dgvGebuehren.ColumnHeadersVisible = False
        Me.dgvGebuehren.ContextMenuStrip = Me.cmsGebuehren
        Me.dgvGebuehren.Location = New System.Drawing.Point(20, 15)
        Me.dgvGebuehren.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvGebuehren.MultiSelect = False
        Me.dgvGebuehren.Name = "dgvGebuehren"
        Me.dgvGebuehren.RowHeadersVisible = False
        Me.dgvGebuehren.RowHeadersWidth = 51
        Me.dgvGebuehren.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvGebuehren.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvGebuehren.Size = New System.Drawing.Size(560, 1)
        Me.dgvGebuehren.TabIndex = 5
        '
        'cmsGebuehren
        '
        Me.cmsGebuehren.ImageScalingSize = New System.Drawing.Size(18, 18)
        Me.cmsGebuehren.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsPosition, Me.cmsSeparator1, Me.cmsErhoehen, Me.cmsErniedrigen, Me.cmsAnrechnung, Me.cmsAuftraggeber, Me.cmsSeparator2, Me.cmsNachOben, Me.cmsNachUnten, Me.cmsSeparatorVerschieben, Me.cmsLoeschen, Me.cmsBegruendung})
        Me.cmsGebuehren.Name = "cmsGebuehren"
        Me.cmsGebuehren.Size = New System.Drawing.Size(327, 160)
        '
        'cmsPosition
        '
        Me.cmsPosition.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmsPosition.Name = "cmsPosition"
        Me.cmsPosition.Size = New System.Drawing.Size(326, 24)
        Me.cmsPosition.Text = "Position &bearbeiten ..."
        '
        'cmsSeparator1
        '
        Me.cmsSeparator1.Name = "cmsSeparator1"
        Me.cmsSeparator1.Size = New System.Drawing.Size(323, 6)
        '
        'cmsErhoehen
        '
        Me.cmsErhoehen.Name = "cmsErhoehen"
        Me.cmsErhoehen.Size = New System.Drawing.Size(326, 24)
        Me.cmsErhoehen.Text = "Gebühr &erhöhen"
        '
        'cmsErniedrigen
        '
        Me.cmsErniedrigen.Name = "cmsErniedrigen"
        Me.cmsErniedrigen.Size = New System.Drawing.Size(326, 24)
        Me.cmsErniedrigen.Text = "Gebühr re&duzieren"
        '
        'cmsAnrechnung
        '
        Me.cmsAnrechnung.Name = "cmsAnrechnung"
        Me.cmsAnrechnung.Size = New System.Drawing.Size(326, 24)
        Me.cmsAnrechnung.Text = "&Anrechnung …"
        '
        'cmsAuftraggeber
        '
        Me.cmsAuftraggeber.Name = "cmsAuftraggeber"
        Me.cmsAuftraggeber.Size = New System.Drawing.Size(326, 24)
        Me.cmsAuftraggeber.Text = "&Mehrere Auftraggeber …"
        '
        'cmsSeparator2
        '
        Me.cmsSeparator2.Name = "cmsSeparator2"
        Me.cmsSeparator2.Size = New System.Drawing.Size(323, 6)
        '
        'cmsLoeschen
        '
        Me.cmsLoeschen.Image = My.Resources.Resources._24_delete
        Me.cmsLoeschen.Name = "cmsLoeschen"
        Me.cmsLoeschen.Size = New System.Drawing.Size(326, 24)
        Me.cmsLoeschen.Text = "Gebühr &löschen"
        '
        'cmsNachOben
        '
        Me.cmsNachOben.Name = "cmsNachOben"
        Me.cmsNachOben.ShortcutKeyDisplayString = "Strg+Pfeil oben"
        Me.cmsNachOben.Size = New System.Drawing.Size(326, 24)
        Me.cmsNachOben.Text = "Gebühr nach &oben verschieben"
        '
        'cmsNachUnten
        '
        Me.cmsNachUnten.Name = "cmsNachUnten"
        Me.cmsNachUnten.ShortcutKeyDisplayString = "Strg+Pfeil unten"
        Me.cmsNachUnten.Size = New System.Drawing.Size(326, 24)
        Me.cmsNachUnten.Text = "Gebühr nach &unten verschieben"
        '
        'cmsSeparatorVerschieben
        '
        Me.cmsSeparatorVerschieben.Name = "cmsSeparatorVerschieben"
        Me.cmsSeparatorVerschieben.Size = New System.Drawing.Size(323, 6)
        '
        'cmsBegruendung
        '
        Me.cmsBegruendung.Name = "cmsBegruendung"
        Me.cmsBegruendung.Size = New System.Drawing.Size(326, 24)
        Me.cmsBegruendung.Text = "Be&gründung ..."
        '
        'tabAngelegenheiten
        '
        Me.tabAngelegenheiten.ContextMenuStrip = Me.cmsAngelegenheit
        Me.tabAngelegenheiten.Controls.Add(Me.tpAngelegenheit1)
        Me.tabAngelegenheiten.Controls.Add(Me.tpAngelegenheitNeu)
        Me.tabAngelegenheiten.Location = New System.Drawing.Point(0, 27)
        Me.tabAngelegenheiten.Name = "tabAngelegenheiten"
        Me.tabAngelegenheiten.SelectedIndex = 0
        Me.tabAngelegenheiten.ShowToolTips = True
        Me.tabAngelegenheiten.Size = New System.Drawing.Size(1245, 28)
        Me.tabAngelegenheiten.TabIndex = 2
        '
        'cmsAngelegenheit
        '
        Me.cmsAngelegenheit.ImageScalingSize = New System.Drawing.Size(18, 18)
        Me.cmsAngelegenheit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsAngelegenheitUmbenennen, Me.cmsAngelegenheitEntfernen})
        Me.cmsAngelegenheit.Name = "cmsAngelegenheit"
        Me.cmsAngelegenheit.Size = New System.Drawing.Size(243, 52)
        '
        'cmsAngelegenheitUmbenennen
        '
        Me.cmsAngelegenheitUmbenennen.Name = "cmsAngelegenheitUmbenennen"
        Me.cmsAngelegenheitUmbenennen.Size = New System.Drawing.Size(242, 24)
        Me.cmsAngelegenheitUmbenennen.Text = "Überschrift ändern …"
        '
        'cmsAngelegenheitEntfernen
        '
        Me.cmsAngelegenheitEntfernen.Name = "cmsAngelegenheitEntfernen"
        Me.cmsAngelegenheitEntfernen.Size = New System.Drawing.Size(242, 24)
        Me.cmsAngelegenheitEntfernen.Text = "Angelegenheit entfernen"
        '
        'tpAngelegenheit1
        '
        Me.tpAngelegenheit1.Location = New System.Drawing.Point(4, 25)
        Me.tpAngelegenheit1.Name = "tpAngelegenheit1"
        Me.tpAngelegenheit1.Size = New System.Drawing.Size(1237, 0)
        Me.tpAngelegenheit1.TabIndex = 0
        Me.tpAngelegenheit1.Text = "Angelegenheit 1"
        Me.tpAngelegenheit1.ToolTipText = "Doppelklick: Überschrift ändern"
        Me.tpAngelegenheit1.UseVisualStyleBackColor = True
        '
        'tpAngelegenheitNeu
        '
        Me.tpAngelegenheitNeu.Location = New System.Drawing.Point(4, 25)
        Me.tpAngelegenheitNeu.Name = "tpAngelegenheitNeu"
        Me.tpAngelegenheitNeu.Size = New System.Drawing.Size(1237, 0)
        Me.tpAngelegenheitNeu.TabIndex = 1
        Me.tpAngelegenheitNeu.Text = "  +  "
        Me.tpAngelegenheitNeu.ToolTipText = "weitere Angelegenheit hinzufügen"
        Me.tpAngelegenheitNeu.UseVisualStyleBackColor = True
        '
        'pnlHinweise
        '
        Me.pnlHinweise.Location = New System.Drawing.Point(0, 600)
        Me.pnlHinweise.Name = "pnlHinweise"
        Me.pnlHinweise.Size = New System.Drawing.Size(1073, 48)
        Me.pnlHinweise.TabIndex = 5
        Me.pnlHinweise.Visible = False
        '
        'karteMuster
        '
        Me.karteMuster.Location = New System.Drawing.Point(300, 70)
        Me.karteMuster.Name = "karteMuster"
        Me.karteMuster.Pfeil = LawSchrittkarte.Pfeilrichtung.Oben
        Me.karteMuster.Size = New System.Drawing.Size(330, 50)
        Me.karteMuster.TabIndex = 90
        Me.karteMuster.Titel = "… oder sofort ein fertiges Muster öffnen"
        Me.karteMuster.Visible = False
        '
        'karteSchritt1
        '
        Me.karteSchritt1.Beschreibung = "z. B. 3 Zivilsachen › Erster Rechtszug"
        Me.karteSchritt1.Location = New System.Drawing.Point(40, 400)
        Me.karteSchritt1.Name = "karteSchritt1"
        Me.karteSchritt1.Nummer = 1
        Me.karteSchritt1.Pfeil = LawSchrittkarte.Pfeilrichtung.Oben
        Me.karteSchritt1.Size = New System.Drawing.Size(300, 100)
        Me.karteSchritt1.TabIndex = 91
        Me.karteSchritt1.Titel = "RVG-Bereich auswählen"
        Me.karteSchritt1.Visible = False
        '
        'karteSchritt2
        '
        Me.karteSchritt2.Beschreibung = "Ein Klick setzt sie in die Rechnung. Den Wert für mehrere Gebühren tragen Sie ob" &
    "en einmal ein."
        Me.karteSchritt2.Location = New System.Drawing.Point(700, 200)
        Me.karteSchritt2.Name = "karteSchritt2"
        Me.karteSchritt2.Nummer = 2
        Me.karteSchritt2.Size = New System.Drawing.Size(380, 90)
        Me.karteSchritt2.TabIndex = 92
        Me.karteSchritt2.Titel = "Gebühr auswählen"
        Me.karteSchritt2.Visible = False
        '
        'karteSchritt3
        '
        Me.karteSchritt3.Beschreibung = "Satz und Wert direkt in der Tabelle ändern. Doppelklick auf eine Gebühr öffnet A" &
    "nrechnung und mehrere Auftraggeber."
        Me.karteSchritt3.Location = New System.Drawing.Point(500, 500)
        Me.karteSchritt3.Name = "karteSchritt3"
        Me.karteSchritt3.Nummer = 3
        Me.karteSchritt3.Pfeil = LawSchrittkarte.Pfeilrichtung.Oben
        Me.karteSchritt3.Size = New System.Drawing.Size(420, 100)
        Me.karteSchritt3.TabIndex = 93
        Me.karteSchritt3.Titel = "Gebühren und Auslagen bearbeiten"
        Me.karteSchritt3.Visible = False
        '
        'ts_Rechnung
        '
        Me.ts_Rechnung.BackColor = System.Drawing.Color.White
        Me.ts_Rechnung.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ts_Rechnung.ImageScalingSize = New System.Drawing.Size(22, 22)
        Me.ts_Rechnung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_Rechnung_loeschen, Me.ToolStripSeparatorVerschieben, Me.ts_Rechnung_NachOben, Me.ts_Rechnung_NachUnten, Me.ToolStripSeparator7, Me.ts_Rechnung_Erniedrigen, Me.ts_Rechnung_Erhoehen, Me.ts_Rechnung_Anrechnung, Me.ts_Rechnung_Auftraggeber, Me.ToolStripSeparator8, Me.ts_Rechnung_Begruendung, Me.lblPflichtverteidigung})
        Me.ts_Rechnung.Location = New System.Drawing.Point(0, 0)
        Me.ts_Rechnung.Name = "ts_Rechnung"
        Me.ts_Rechnung.Size = New System.Drawing.Size(1073, 29)
        Me.ts_Rechnung.TabIndex = 0
        Me.ts_Rechnung.Text = "ts_Rechnung"
        '
        'ts_Rechnung_loeschen
        '
        Me.ts_Rechnung_loeschen.Image = CType(resources.GetObject("ts_Rechnung_loeschen.Image"), System.Drawing.Image)
        Me.ts_Rechnung_loeschen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_Rechnung_loeschen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Rechnung_loeschen.Name = "ts_Rechnung_loeschen"
        Me.ts_Rechnung_loeschen.Size = New System.Drawing.Size(137, 26)
        Me.ts_Rechnung_loeschen.Text = "Gebühr &löschen"
        '
        'ToolStripSeparatorVerschieben
        '
        Me.ToolStripSeparatorVerschieben.Name = "ToolStripSeparatorVerschieben"
        Me.ToolStripSeparatorVerschieben.Size = New System.Drawing.Size(6, 29)
        '
        'ts_Rechnung_NachOben
        '
        Me.ts_Rechnung_NachOben.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_Rechnung_NachOben.Image = CType(resources.GetObject("ts_Rechnung_NachOben.Image"), System.Drawing.Image)
        Me.ts_Rechnung_NachOben.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_Rechnung_NachOben.Name = "ts_Rechnung_NachOben"
        Me.ts_Rechnung_NachOben.Size = New System.Drawing.Size(29, 26)
        Me.ts_Rechnung_NachOben.Text = "Gebühr nach oben"
        Me.ts_Rechnung_NachOben.ToolTipText = "Gebühr nach oben verschieben (Strg+Pfeil nach oben)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Erhöhungen, Anrechnungen und Kü" &
    "rzungen wandern mit."
        '
        'ts_Rechnung_NachUnten
        '
        Me.ts_Rechnung_NachUnten.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_Rechnung_NachUnten.Image = CType(resources.GetObject("ts_Rechnung_NachUnten.Image"), System.Drawing.Image)
        Me.ts_Rechnung_NachUnten.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_Rechnung_NachUnten.Name = "ts_Rechnung_NachUnten"
        Me.ts_Rechnung_NachUnten.Size = New System.Drawing.Size(29, 26)
        Me.ts_Rechnung_NachUnten.Text = "Gebühr nach unten"
        Me.ts_Rechnung_NachUnten.ToolTipText = "Gebühr nach unten verschieben (Strg+Pfeil nach unten)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Erhöhungen, Anrechnungen und Kü" &
    "rzungen wandern mit."
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 29)
        '
        'ts_Rechnung_Erniedrigen
        '
        Me.ts_Rechnung_Erniedrigen.Image = CType(resources.GetObject("ts_Rechnung_Erniedrigen.Image"), System.Drawing.Image)
        Me.ts_Rechnung_Erniedrigen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_Rechnung_Erniedrigen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Rechnung_Erniedrigen.Name = "ts_Rechnung_Erniedrigen"
        Me.ts_Rechnung_Erniedrigen.Size = New System.Drawing.Size(163, 26)
        Me.ts_Rechnung_Erniedrigen.Text = "Gebühr re&duzieren"
        '
        'ts_Rechnung_Erhoehen
        '
        Me.ts_Rechnung_Erhoehen.Image = CType(resources.GetObject("ts_Rechnung_Erhoehen.Image"), System.Drawing.Image)
        Me.ts_Rechnung_Erhoehen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_Rechnung_Erhoehen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Rechnung_Erhoehen.Name = "ts_Rechnung_Erhoehen"
        Me.ts_Rechnung_Erhoehen.Size = New System.Drawing.Size(141, 26)
        Me.ts_Rechnung_Erhoehen.Text = "Gebühr &erhöhen"
        '
        'ts_Rechnung_Anrechnung
        '
        Me.ts_Rechnung_Anrechnung.Image = CType(resources.GetObject("ts_Rechnung_Anrechnung.Image"), System.Drawing.Image)
        Me.ts_Rechnung_Anrechnung.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_Rechnung_Anrechnung.Name = "ts_Rechnung_Anrechnung"
        Me.ts_Rechnung_Anrechnung.Size = New System.Drawing.Size(130, 26)
        Me.ts_Rechnung_Anrechnung.Text = "&Anrechnung …"
        Me.ts_Rechnung_Anrechnung.ToolTipText = "Anrechnungen auf die markierte Gebühr erfassen oder ändern"
        '
        'ts_Rechnung_Auftraggeber
        '
        Me.ts_Rechnung_Auftraggeber.Image = CType(resources.GetObject("ts_Rechnung_Auftraggeber.Image"), System.Drawing.Image)
        Me.ts_Rechnung_Auftraggeber.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_Rechnung_Auftraggeber.Name = "ts_Rechnung_Auftraggeber"
        Me.ts_Rechnung_Auftraggeber.Size = New System.Drawing.Size(190, 26)
        Me.ts_Rechnung_Auftraggeber.Text = "&Mehrere Auftraggeber …"
        Me.ts_Rechnung_Auftraggeber.ToolTipText = "Erhöhung nach Nr. 1008 VV (mehrere Auftraggeber) für die markierte Gebühr"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 29)
        '
        'ts_Rechnung_Begruendung
        '
        Me.ts_Rechnung_Begruendung.Image = CType(resources.GetObject("ts_Rechnung_Begruendung.Image"), System.Drawing.Image)
        Me.ts_Rechnung_Begruendung.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ts_Rechnung_Begruendung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Rechnung_Begruendung.Name = "ts_Rechnung_Begruendung"
        Me.ts_Rechnung_Begruendung.Size = New System.Drawing.Size(116, 26)
        Me.ts_Rechnung_Begruendung.Text = "&Begründung"
        '
        'lblPflichtverteidigung
        '
        Me.lblPflichtverteidigung.BackColor = System.Drawing.Color.Red
        Me.lblPflichtverteidigung.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPflichtverteidigung.ForeColor = System.Drawing.Color.White
        Me.lblPflichtverteidigung.Margin = New System.Windows.Forms.Padding(0, 5, 0, 2)
        Me.lblPflichtverteidigung.Name = "lblPflichtverteidigung"
        Me.lblPflichtverteidigung.Size = New System.Drawing.Size(174, 22)
        Me.lblPflichtverteidigung.Text = "Pflichtverteidigung aktiv"
        '
        'PanelLabelTop
        '
        Me.PanelLabelTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.PanelLabelTop.Controls.Add(Me.lblKategorie)
        Me.PanelLabelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLabelTop.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PanelLabelTop.Location = New System.Drawing.Point(0, 61)
        Me.PanelLabelTop.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelLabelTop.Name = "PanelLabelTop"
        Me.PanelLabelTop.Size = New System.Drawing.Size(1527, 33)
        Me.PanelLabelTop.TabIndex = 2
        '
        'lblKategorie
        '
        Me.lblKategorie.BackColor = System.Drawing.Color.Transparent
        Me.lblKategorie.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblKategorie.Font = New System.Drawing.Font("Segoe UI Semibold", 11.25!)
        Me.lblKategorie.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.lblKategorie.Location = New System.Drawing.Point(0, 0)
        Me.lblKategorie.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKategorie.Name = "lblKategorie"
        Me.lblKategorie.Size = New System.Drawing.Size(1527, 33)
        Me.lblKategorie.TabIndex = 0
        Me.lblKategorie.Text = "Kategorie: Gebühren und Auslagen"
        Me.lblKategorie.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmStrafkosten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1527, 846)
        Me.Controls.Add(Me.karteMuster)
        Me.Controls.Add(Me.karteSchritt1)
        Me.Controls.Add(Me.karteSchritt2)
        Me.Controls.Add(Me.karteSchritt3)
        Me.Controls.Add(Me.SplitContainerMain)
        Me.Controls.Add(Me.PanelLabelTop)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Controls.Add(Me.ToolStripMenuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.ToolStripMenuMain
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(1045, 760)
        Me.Name = "frmStrafkosten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QuanoBex RVG premium"
        Me.ToolStripMenuMain.ResumeLayout(False)
        Me.ToolStripMenuMain.PerformLayout()
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.SplitContainerMain.Panel1.ResumeLayout(False)
        Me.SplitContainerMain.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerMain.ResumeLayout(False)
        Me.panelVerfahrensdaten.ResumeLayout(False)
        Me.panelVerfahrensdaten.PerformLayout()
        Me.frAdresse.ResumeLayout(False)
        Me.frAbrechnung.ResumeLayout(False)
        Me.frVerguetungKarte.ResumeLayout(False)
        Me.frRechnungsartKarte.ResumeLayout(False)
        Me.frEmpfaenger.ResumeLayout(False)
        Me.frEmpfaenger.PerformLayout()
        Me.frAdresse.PerformLayout()
        Me.frRechnungsnummer.ResumeLayout(False)
        Me.frRechnungsnummer.PerformLayout()
        Me.frVorsteuerabzug.ResumeLayout(False)
        Me.frVorsteuerabzug.PerformLayout()
        Me.frRechnungsart.ResumeLayout(False)
        Me.frRechnungsart.PerformLayout()
        Me.frVerguetungsart.ResumeLayout(False)
        Me.frVerguetungsart.PerformLayout()
        Me.PanelTreeViewToolStrip.ResumeLayout(False)
        Me.ToolStripTreeView.ResumeLayout(False)
        Me.ToolStripTreeView.PerformLayout()
        Me.SplitContainerBerechnung.Panel1.ResumeLayout(False)
        Me.SplitContainerBerechnung.Panel1.PerformLayout()
        Me.SplitContainerBerechnung.Panel2.ResumeLayout(False)
        Me.SplitContainerBerechnung.Panel2.PerformLayout()
        CType(Me.SplitContainerBerechnung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerBerechnung.ResumeLayout(False)
        CType(Me.PicBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsGemeinsamerWert.ResumeLayout(False)
        Me.tsGemeinsamerWert.PerformLayout()
        Me.PanelBerechnung.ResumeLayout(False)
        Me.PanelBerechnung.PerformLayout()
        Me.panelAuslagen.ResumeLayout(False)
        Me.fr7007.ResumeLayout(False)
        Me.fr7007.PerformLayout()
        Me.frVorschuesse.ResumeLayout(False)
        Me.frVorschuesse.PerformLayout()
        Me.frVerguetungsvereinbarung.ResumeLayout(False)
        Me.frVerguetungsvereinbarung.PerformLayout()
        Me.frPauschalverguetung.ResumeLayout(False)
        Me.frBegruendungAuslagen.ResumeLayout(False)
        Me.frBegruendungAuslagen.PerformLayout()
        Me.fr7003_7006.ResumeLayout(False)
        Me.fr7003_7006.PerformLayout()
        Me.gpReisekosten.ResumeLayout(False)
        Me.gpReisekosten.PerformLayout()
        Me.fr7000.ResumeLayout(False)
        Me.fr7000.PerformLayout()
        Me.fr7001_7002.ResumeLayout(False)
        Me.fr7001_7002.PerformLayout()
        Me.fr_7001_2_Ermittlungsverfahren.ResumeLayout(False)
        Me.fr_7001_2_Ermittlungsverfahren.PerformLayout()
        Me.fr7001_2_Hauptsache.ResumeLayout(False)
        Me.fr7001_2_Hauptsache.PerformLayout()
        Me.frAuslagen_Sonstige.ResumeLayout(False)
        Me.frAuslagen_Sonstige.PerformLayout()
        Me.fr7000_2.ResumeLayout(False)
        Me.fr7000_2.PerformLayout()
        CType(Me.dgvGebuehren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsGebuehren.ResumeLayout(False)
        Me.tabAngelegenheiten.ResumeLayout(False)
        Me.cmsAngelegenheit.ResumeLayout(False)
        Me.ts_Rechnung.ResumeLayout(False)
        Me.ts_Rechnung.PerformLayout()
        Me.PanelLabelTop.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
