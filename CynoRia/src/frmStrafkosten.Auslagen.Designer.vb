Partial Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.cmdBegruendung_Schließen.Size = New System.Drawing.Size(300, 32)
        Me.cmdBegruendung_Schließen.TabIndex = 16
        Me.cmdBegruendung_Schließen.Text = "Begründung &speichern und schließen"
        '
        'cmdBegruendungVerwerfen
        '
        Me.cmdBegruendungVerwerfen.Location = New System.Drawing.Point(326, 232)
        Me.cmdBegruendungVerwerfen.Name = "cmdBegruendungVerwerfen"
        Me.cmdBegruendungVerwerfen.Size = New System.Drawing.Size(200, 32)
        Me.cmdBegruendungVerwerfen.TabIndex = 2
        Me.cmdBegruendungVerwerfen.Text = "Begründung &verwerfen"
        '
        'fr7003_7006
        '
        Me.fr7003_7006.Controls.Add(Me.lbl7003_titel)
        Me.fr7003_7006.Controls.Add(Me.lbl7003)
        Me.fr7003_7006.Controls.Add(Me.txt7003_km)
        Me.fr7003_7006.Controls.Add(Me.Label11)
        Me.fr7003_7006.Controls.Add(Me.txt7003_Betrag)
        Me.fr7003_7006.Controls.Add(Me.lbl7004_titel)
        Me.fr7003_7006.Controls.Add(Me.lbl7004)
        Me.fr7003_7006.Controls.Add(Me.Label14)
        Me.fr7003_7006.Controls.Add(Me.txt7004_Betrag)
        Me.fr7003_7006.Controls.Add(Me.gpReisekosten)
        Me.fr7003_7006.Controls.Add(Me.lbl7006_Titel)
        Me.fr7003_7006.Controls.Add(Me.lbl7006_SonstigeAuslagen)
        Me.fr7003_7006.Controls.Add(Me.Label12)
        Me.fr7003_7006.Controls.Add(Me.txt7006_Betrag)
        Me.fr7003_7006.Controls.Add(Me.cmd7003_Begruendung)
        Me.fr7003_7006.Controls.Add(Me.cmd7003_7006_Reiseauslagen_verwerfen)
        Me.fr7003_7006.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.fr7003_7006.Location = New System.Drawing.Point(8, 335)
        Me.fr7003_7006.Margin = New System.Windows.Forms.Padding(4)
        Me.fr7003_7006.Name = "fr7003_7006"
        Me.fr7003_7006.Padding = New System.Windows.Forms.Padding(4)
        Me.fr7003_7006.Size = New System.Drawing.Size(720, 590)
        Me.fr7003_7006.TabIndex = 3
        Me.fr7003_7006.TabStop = False
        Me.fr7003_7006.Text = "Reiseauslagen (Nr. 7003 bis 7006 VV RVG)"
        Me.fr7003_7006.Visible = False
        '
        'lbl7003_titel
        '
        Me.lbl7003_titel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lbl7003_titel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl7003_titel.Location = New System.Drawing.Point(16, 42)
        Me.lbl7003_titel.Name = "lbl7003_titel"
        Me.lbl7003_titel.Size = New System.Drawing.Size(460, 22)
        Me.lbl7003_titel.TabIndex = 14
        Me.lbl7003_titel.Text = "Fahrtkosten mit dem eigenen Kraftfahrzeug (Nr. 7003)"
        '
        'lbl7003
        '
        Me.lbl7003.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lbl7003.Location = New System.Drawing.Point(16, 71)
        Me.lbl7003.Name = "lbl7003"
        Me.lbl7003.Size = New System.Drawing.Size(460, 22)
        Me.lbl7003.TabIndex = 0
        Me.lbl7003.Text = "Gefahrene &Kilometer"
        '
        'txt7003_km
        '
        Me.txt7003_km.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7003_km.Location = New System.Drawing.Point(490, 68)
        Me.txt7003_km.Name = "txt7003_km"
        Me.txt7003_km.Size = New System.Drawing.Size(100, 23)
        Me.txt7003_km.TabIndex = 1
        Me.txt7003_km.Text = "0"
        Me.txt7003_km.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(604, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 20)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Betrag"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt7003_Betrag
        '
        Me.txt7003_Betrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7003_Betrag.Enabled = False
        Me.txt7003_Betrag.Location = New System.Drawing.Point(604, 68)
        Me.txt7003_Betrag.Name = "txt7003_Betrag"
        Me.txt7003_Betrag.Size = New System.Drawing.Size(100, 23)
        Me.txt7003_Betrag.TabIndex = 11
        Me.txt7003_Betrag.TabStop = False
        Me.txt7003_Betrag.Text = "0"
        Me.txt7003_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl7004_titel
        '
        Me.lbl7004_titel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lbl7004_titel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl7004_titel.Location = New System.Drawing.Point(16, 110)
        Me.lbl7004_titel.Name = "lbl7004_titel"
        Me.lbl7004_titel.Size = New System.Drawing.Size(688, 22)
        Me.lbl7004_titel.TabIndex = 20
        Me.lbl7004_titel.Text = "Fahrtkosten mit anderen Verkehrsmitteln (Nr. 7004)"
        '
        'lbl7004
        '
        Me.lbl7004.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lbl7004.Location = New System.Drawing.Point(16, 139)
        Me.lbl7004.Name = "lbl7004"
        Me.lbl7004.Size = New System.Drawing.Size(460, 22)
        Me.lbl7004.TabIndex = 2
        Me.lbl7004.Text = "Tatsächliche Kosten (&Verkehrsmittel)"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(490, 110)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 20)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "Betrag:"
        Me.Label14.Visible = False
        '
        'txt7004_Betrag
        '
        Me.txt7004_Betrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7004_Betrag.Location = New System.Drawing.Point(604, 136)
        Me.txt7004_Betrag.Name = "txt7004_Betrag"
        Me.txt7004_Betrag.Size = New System.Drawing.Size(100, 23)
        Me.txt7004_Betrag.TabIndex = 3
        Me.txt7004_Betrag.Text = "0"
        Me.txt7004_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'gpReisekosten
        '
        Me.gpReisekosten.Controls.Add(Me.lbl7005_Titel)
        Me.gpReisekosten.Controls.Add(Me.lblReisebeschreibung)
        Me.gpReisekosten.Controls.Add(Me.txtReisebeschreibung)
        Me.gpReisekosten.Controls.Add(Me.lblAbwesenheit)
        Me.gpReisekosten.Controls.Add(Me.txtAbwesenheit)
        Me.gpReisekosten.Controls.Add(Me.chkAuslandszuschlag)
        Me.gpReisekosten.Controls.Add(Me.lblAuslandszuschlag)
        Me.gpReisekosten.Controls.Add(Me.cmdHinzufuegen)
        Me.gpReisekosten.Controls.Add(Me.cmdBearbeiten)
        Me.gpReisekosten.Controls.Add(Me.cmdLoeschen)
        Me.gpReisekosten.Controls.Add(Me.lvReisekosten)
        Me.gpReisekosten.Controls.Add(Me.lblAbwesenheitsgeldSumme)
        Me.gpReisekosten.Controls.Add(Me.txtAbwesenheitsgeldSumme)
        Me.gpReisekosten.Location = New System.Drawing.Point(0, 172)
        Me.gpReisekosten.Name = "gpReisekosten"
        Me.gpReisekosten.Size = New System.Drawing.Size(718, 296)
        Me.gpReisekosten.TabIndex = 4
        '
        'lbl7005_Titel
        '
        Me.lbl7005_Titel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lbl7005_Titel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl7005_Titel.Location = New System.Drawing.Point(16, 6)
        Me.lbl7005_Titel.Name = "lbl7005_Titel"
        Me.lbl7005_Titel.Size = New System.Drawing.Size(688, 22)
        Me.lbl7005_Titel.TabIndex = 22
        Me.lbl7005_Titel.Text = "Tage- und Abwesenheitsgeld (Nr. 7005)"
        '
        'lblReisebeschreibung
        '
        Me.lblReisebeschreibung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblReisebeschreibung.Location = New System.Drawing.Point(16, 37)
        Me.lblReisebeschreibung.Name = "lblReisebeschreibung"
        Me.lblReisebeschreibung.Size = New System.Drawing.Size(190, 22)
        Me.lblReisebeschreibung.TabIndex = 5
        Me.lblReisebeschreibung.Text = "Reise (Beschreibung, &Datum)"
        '
        'txtReisebeschreibung
        '
        Me.txtReisebeschreibung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReisebeschreibung.Location = New System.Drawing.Point(215, 34)
        Me.txtReisebeschreibung.Name = "txtReisebeschreibung"
        Me.txtReisebeschreibung.Size = New System.Drawing.Size(489, 23)
        Me.txtReisebeschreibung.TabIndex = 6
        '
        'lblAbwesenheit
        '
        Me.lblAbwesenheit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblAbwesenheit.Location = New System.Drawing.Point(16, 71)
        Me.lblAbwesenheit.Name = "lblAbwesenheit"
        Me.lblAbwesenheit.Size = New System.Drawing.Size(190, 22)
        Me.lblAbwesenheit.TabIndex = 7
        Me.lblAbwesenheit.Text = "Abwesenheit in &Stunden"
        '
        'txtAbwesenheit
        '
        Me.txtAbwesenheit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAbwesenheit.Location = New System.Drawing.Point(215, 68)
        Me.txtAbwesenheit.Name = "txtAbwesenheit"
        Me.txtAbwesenheit.Size = New System.Drawing.Size(80, 23)
        Me.txtAbwesenheit.TabIndex = 8
        Me.txtAbwesenheit.Text = "0"
        Me.txtAbwesenheit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkAuslandszuschlag
        '
        Me.chkAuslandszuschlag.AutoSize = True
        Me.chkAuslandszuschlag.Location = New System.Drawing.Point(320, 72)
        Me.chkAuslandszuschlag.Name = "chkAuslandszuschlag"
        Me.chkAuslandszuschlag.Size = New System.Drawing.Size(15, 14)
        Me.chkAuslandszuschlag.TabIndex = 10
        Me.chkAuslandszuschlag.UseVisualStyleBackColor = True
        '
        'lblAuslandszuschlag
        '
        Me.lblAuslandszuschlag.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblAuslandszuschlag.Location = New System.Drawing.Point(340, 71)
        Me.lblAuslandszuschlag.Name = "lblAuslandszuschlag"
        Me.lblAuslandszuschlag.Size = New System.Drawing.Size(250, 22)
        Me.lblAuslandszuschlag.TabIndex = 9
        Me.lblAuslandszuschlag.Text = "50 % &Auslandszuschlag"
        '
        'cmdHinzufuegen
        '
        Me.cmdHinzufuegen.Hauptschaltflaeche = True
        Me.cmdHinzufuegen.Location = New System.Drawing.Point(215, 104)
        Me.cmdHinzufuegen.Name = "cmdHinzufuegen"
        Me.cmdHinzufuegen.Size = New System.Drawing.Size(130, 32)
        Me.cmdHinzufuegen.TabIndex = 11
        Me.cmdHinzufuegen.Text = "&Hinzufügen"
        '
        'cmdBearbeiten
        '
        Me.cmdBearbeiten.Location = New System.Drawing.Point(355, 104)
        Me.cmdBearbeiten.Name = "cmdBearbeiten"
        Me.cmdBearbeiten.Size = New System.Drawing.Size(130, 32)
        Me.cmdBearbeiten.TabIndex = 12
        Me.cmdBearbeiten.Text = "&Ändern"
        '
        'cmdLoeschen
        '
        Me.cmdLoeschen.Location = New System.Drawing.Point(495, 104)
        Me.cmdLoeschen.Name = "cmdLoeschen"
        Me.cmdLoeschen.Size = New System.Drawing.Size(130, 32)
        Me.cmdLoeschen.TabIndex = 13
        Me.cmdLoeschen.Text = "&Löschen"
        '
        'lvReisekosten
        '
        Me.lvReisekosten.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvReisekosten.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvReisekosten.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Beschreibung, Me.Std, Me.Zuschlag, Me.Tagegeld})
        Me.lvReisekosten.FullRowSelect = True
        Me.lvReisekosten.HideSelection = False
        Me.lvReisekosten.Location = New System.Drawing.Point(16, 148)
        Me.lvReisekosten.Name = "lvReisekosten"
        Me.lvReisekosten.Size = New System.Drawing.Size(688, 106)
        Me.lvReisekosten.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvReisekosten.TabIndex = 32
        Me.lvReisekosten.TabStop = False
        Me.lvReisekosten.UseCompatibleStateImageBehavior = False
        Me.lvReisekosten.View = System.Windows.Forms.View.Details
        '
        'Beschreibung
        '
        Me.Beschreibung.Text = "Beschreibung"
        Me.Beschreibung.Width = 380
        '
        'Std
        '
        Me.Std.Text = "Std."
        Me.Std.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Std.Width = 70
        '
        'Zuschlag
        '
        Me.Zuschlag.Text = "Zuschlag"
        Me.Zuschlag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Zuschlag.Width = 110
        '
        'Tagegeld
        '
        Me.Tagegeld.Text = "Tagegeld"
        Me.Tagegeld.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tagegeld.Width = 110
        '
        'lblAbwesenheitsgeldSumme
        '
        Me.lblAbwesenheitsgeldSumme.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblAbwesenheitsgeldSumme.Location = New System.Drawing.Point(380, 267)
        Me.lblAbwesenheitsgeldSumme.Name = "lblAbwesenheitsgeldSumme"
        Me.lblAbwesenheitsgeldSumme.Size = New System.Drawing.Size(218, 22)
        Me.lblAbwesenheitsgeldSumme.TabIndex = 34
        Me.lblAbwesenheitsgeldSumme.Text = "Summe Abwesenheitsgeld"
        Me.lblAbwesenheitsgeldSumme.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAbwesenheitsgeldSumme
        '
        Me.txtAbwesenheitsgeldSumme.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAbwesenheitsgeldSumme.Enabled = False
        Me.txtAbwesenheitsgeldSumme.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.txtAbwesenheitsgeldSumme.Location = New System.Drawing.Point(604, 264)
        Me.txtAbwesenheitsgeldSumme.Name = "txtAbwesenheitsgeldSumme"
        Me.txtAbwesenheitsgeldSumme.Size = New System.Drawing.Size(100, 23)
        Me.txtAbwesenheitsgeldSumme.TabIndex = 33
        Me.txtAbwesenheitsgeldSumme.TabStop = False
        Me.txtAbwesenheitsgeldSumme.Text = "0"
        Me.txtAbwesenheitsgeldSumme.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl7006_Titel
        '
        Me.lbl7006_Titel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lbl7006_Titel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl7006_Titel.Location = New System.Drawing.Point(16, 478)
        Me.lbl7006_Titel.Name = "lbl7006_Titel"
        Me.lbl7006_Titel.Size = New System.Drawing.Size(688, 22)
        Me.lbl7006_Titel.TabIndex = 25
        Me.lbl7006_Titel.Text = "Sonstige Auslagen anlässlich einer Geschäftsreise (Nr. 7006)"
        '
        'lbl7006_SonstigeAuslagen
        '
        Me.lbl7006_SonstigeAuslagen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lbl7006_SonstigeAuslagen.Location = New System.Drawing.Point(16, 507)
        Me.lbl7006_SonstigeAuslagen.Name = "lbl7006_SonstigeAuslagen"
        Me.lbl7006_SonstigeAuslagen.Size = New System.Drawing.Size(460, 22)
        Me.lbl7006_SonstigeAuslagen.TabIndex = 14
        Me.lbl7006_SonstigeAuslagen.Text = "Sonstige Auslagen für &Geschäftsreisen"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(490, 478)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 20)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Betrag:"
        Me.Label12.Visible = False
        '
        'txt7006_Betrag
        '
        Me.txt7006_Betrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7006_Betrag.Location = New System.Drawing.Point(604, 504)
        Me.txt7006_Betrag.Name = "txt7006_Betrag"
        Me.txt7006_Betrag.Size = New System.Drawing.Size(100, 23)
        Me.txt7006_Betrag.TabIndex = 15
        Me.txt7006_Betrag.Text = "0"
        Me.txt7006_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmd7003_Begruendung
        '
        Me.cmd7003_Begruendung.Location = New System.Drawing.Point(16, 544)
        Me.cmd7003_Begruendung.Name = "cmd7003_Begruendung"
        Me.cmd7003_Begruendung.Size = New System.Drawing.Size(200, 32)
        Me.cmd7003_Begruendung.TabIndex = 26
        Me.cmd7003_Begruendung.Text = "&Begründung bearbeiten ..."
        '
        'cmd7003_7006_Reiseauslagen_verwerfen
        '
        Me.cmd7003_7006_Reiseauslagen_verwerfen.Location = New System.Drawing.Point(226, 544)
        Me.cmd7003_7006_Reiseauslagen_verwerfen.Name = "cmd7003_7006_Reiseauslagen_verwerfen"
        Me.cmd7003_7006_Reiseauslagen_verwerfen.Size = New System.Drawing.Size(230, 32)
        Me.cmd7003_7006_Reiseauslagen_verwerfen.TabIndex = 16
        Me.cmd7003_7006_Reiseauslagen_verwerfen.Text = "Reiseauslagen &verwerfen"
        '
        'fr7000
        '
        Me.fr7000.Controls.Add(Me.lbl7000_1_Kopien)
        Me.fr7000.Controls.Add(Me.Label25)
        Me.fr7000.Controls.Add(Me.Label3)
        Me.fr7000.Controls.Add(Me.Label19)
        Me.fr7000.Controls.Add(Me.Label21)
        Me.fr7000.Controls.Add(Me.Label2)
        Me.fr7000.Controls.Add(Me.txt7000_1a)
        Me.fr7000.Controls.Add(Me.txt7000_1a_farbig)
        Me.fr7000.Controls.Add(Me.Label4)
        Me.fr7000.Controls.Add(Me.txt7000_1b)
        Me.fr7000.Controls.Add(Me.txt7000_1b_farbig)
        Me.fr7000.Controls.Add(Me.Label5)
        Me.fr7000.Controls.Add(Me.txt7000_1c)
        Me.fr7000.Controls.Add(Me.txt7000_1c_farbig)
        Me.fr7000.Controls.Add(Me.Label6)
        Me.fr7000.Controls.Add(Me.txt7000_1d)
        Me.fr7000.Controls.Add(Me.txt7000_1d_farbig)
        Me.fr7000.Controls.Add(Me.Label8)
        Me.fr7000.Controls.Add(Me.Label22)
        Me.fr7000.Controls.Add(Me.Label23)
        Me.fr7000.Controls.Add(Me.txtKopienInsgesamt)
        Me.fr7000.Controls.Add(Me.txtKopienInsgesamt_farbig)
        Me.fr7000.Controls.Add(Me.Label7)
        Me.fr7000.Controls.Add(Me.txtKopieKosten)
        Me.fr7000.Controls.Add(Me.cmd7000_1_Begruendung)
        Me.fr7000.Controls.Add(Me.cmdVerwerfenKopien)
        Me.fr7000.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.fr7000.Location = New System.Drawing.Point(13, 16)
        Me.fr7000.Margin = New System.Windows.Forms.Padding(4)
        Me.fr7000.Name = "fr7000"
        Me.fr7000.Padding = New System.Windows.Forms.Padding(4)
        Me.fr7000.Size = New System.Drawing.Size(720, 336)
        Me.fr7000.TabIndex = 0
        Me.fr7000.TabStop = False
        Me.fr7000.Text = "Dokumentenpauschale für Kopien und Ausdrucke (Nr. 7000 Nr. 1 VV RVG)"
        Me.fr7000.Visible = False
        '
        'lbl7000_1_Kopien
        '
        Me.lbl7000_1_Kopien.Location = New System.Drawing.Point(16, 0)
        Me.lbl7000_1_Kopien.Name = "lbl7000_1_Kopien"
        Me.lbl7000_1_Kopien.Size = New System.Drawing.Size(100, 22)
        Me.lbl7000_1_Kopien.TabIndex = 14
        Me.lbl7000_1_Kopien.Text = "VV 7000 Nr. 1 - Dokumentenpauschale"
        Me.lbl7000_1_Kopien.Visible = False
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(16, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(100, 20)
        Me.Label25.TabIndex = 29
        Me.Label25.Text = "Soll die Dokumentenpauschale getrennt nach Vorverfahren und Hauptsache geltend ge" &
    "macht werden, sind getrennte Rechnungen (für jede Angelegenheit eine) zu erstell" &
    "en."
        Me.Label25.Visible = False
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(16, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(440, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Anzahl der Seiten"
        '
        'Label19
        '
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(456, 42)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(134, 20)
        Me.Label19.TabIndex = 24
        Me.Label19.Text = "schwarz-weiß"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(604, 42)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(100, 20)
        Me.Label21.TabIndex = 25
        Me.Label21.Text = "farbig"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(460, 22)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "1a  aus Behörden- und &Gerichtsakten"
        '
        'txt7000_1a
        '
        Me.txt7000_1a.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_1a.Location = New System.Drawing.Point(490, 66)
        Me.txt7000_1a.Name = "txt7000_1a"
        Me.txt7000_1a.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_1a.TabIndex = 1
        Me.txt7000_1a.Text = "0"
        Me.txt7000_1a.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt7000_1a_farbig
        '
        Me.txt7000_1a_farbig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_1a_farbig.Location = New System.Drawing.Point(604, 66)
        Me.txt7000_1a_farbig.Name = "txt7000_1a_farbig"
        Me.txt7000_1a_farbig.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_1a_farbig.TabIndex = 2
        Me.txt7000_1a_farbig.Text = "0"
        Me.txt7000_1a_farbig.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(460, 22)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "1b  wegen &Aufforderung/Vorschrift (mehr als 100 Seiten)"
        '
        'txt7000_1b
        '
        Me.txt7000_1b.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_1b.Location = New System.Drawing.Point(490, 100)
        Me.txt7000_1b.Name = "txt7000_1b"
        Me.txt7000_1b.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_1b.TabIndex = 4
        Me.txt7000_1b.Text = "0"
        Me.txt7000_1b.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt7000_1b_farbig
        '
        Me.txt7000_1b_farbig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_1b_farbig.Location = New System.Drawing.Point(604, 100)
        Me.txt7000_1b_farbig.Name = "txt7000_1b_farbig"
        Me.txt7000_1b_farbig.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_1b_farbig.TabIndex = 5
        Me.txt7000_1b_farbig.Text = "0"
        Me.txt7000_1b_farbig.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 137)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(460, 22)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "1c  zur &Unterrichtung des Auftraggebers (mehr als 100 Seiten)"
        '
        'txt7000_1c
        '
        Me.txt7000_1c.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_1c.Location = New System.Drawing.Point(490, 134)
        Me.txt7000_1c.Name = "txt7000_1c"
        Me.txt7000_1c.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_1c.TabIndex = 7
        Me.txt7000_1c.Text = "0"
        Me.txt7000_1c.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt7000_1c_farbig
        '
        Me.txt7000_1c_farbig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_1c_farbig.Location = New System.Drawing.Point(604, 134)
        Me.txt7000_1c_farbig.Name = "txt7000_1c_farbig"
        Me.txt7000_1c_farbig.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_1c_farbig.TabIndex = 8
        Me.txt7000_1c_farbig.Text = "0"
        Me.txt7000_1c_farbig.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 171)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(460, 22)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "1d  im &Einverständnis mit dem Auftraggeber"
        '
        'txt7000_1d
        '
        Me.txt7000_1d.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_1d.Location = New System.Drawing.Point(490, 168)
        Me.txt7000_1d.Name = "txt7000_1d"
        Me.txt7000_1d.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_1d.TabIndex = 10
        Me.txt7000_1d.Text = "0"
        Me.txt7000_1d.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt7000_1d_farbig
        '
        Me.txt7000_1d_farbig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_1d_farbig.Location = New System.Drawing.Point(604, 168)
        Me.txt7000_1d_farbig.Name = "txt7000_1d_farbig"
        Me.txt7000_1d_farbig.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_1d_farbig.TabIndex = 11
        Me.txt7000_1d_farbig.Text = "0"
        Me.txt7000_1d_farbig.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.Label8.Location = New System.Drawing.Point(16, 212)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(460, 22)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Seiten insgesamt"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(490, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(50, 20)
        Me.Label22.TabIndex = 27
        Me.Label22.Text = "s/w:"
        Me.Label22.Visible = False
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(604, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(50, 20)
        Me.Label23.TabIndex = 28
        Me.Label23.Text = "farbig:"
        Me.Label23.Visible = False
        '
        'txtKopienInsgesamt
        '
        Me.txtKopienInsgesamt.BackColor = System.Drawing.Color.White
        Me.txtKopienInsgesamt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtKopienInsgesamt.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.txtKopienInsgesamt.Location = New System.Drawing.Point(490, 212)
        Me.txtKopienInsgesamt.Name = "txtKopienInsgesamt"
        Me.txtKopienInsgesamt.ReadOnly = True
        Me.txtKopienInsgesamt.Size = New System.Drawing.Size(96, 16)
        Me.txtKopienInsgesamt.TabIndex = 13
        Me.txtKopienInsgesamt.TabStop = False
        Me.txtKopienInsgesamt.Text = "0"
        Me.txtKopienInsgesamt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtKopienInsgesamt_farbig
        '
        Me.txtKopienInsgesamt_farbig.BackColor = System.Drawing.Color.White
        Me.txtKopienInsgesamt_farbig.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtKopienInsgesamt_farbig.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.txtKopienInsgesamt_farbig.Location = New System.Drawing.Point(604, 212)
        Me.txtKopienInsgesamt_farbig.Name = "txtKopienInsgesamt_farbig"
        Me.txtKopienInsgesamt_farbig.ReadOnly = True
        Me.txtKopienInsgesamt_farbig.Size = New System.Drawing.Size(96, 16)
        Me.txtKopienInsgesamt_farbig.TabIndex = 26
        Me.txtKopienInsgesamt_farbig.TabStop = False
        Me.txtKopienInsgesamt_farbig.Text = "0"
        Me.txtKopienInsgesamt_farbig.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.Label7.Location = New System.Drawing.Point(380, 247)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(218, 22)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Dokumentenpauschale"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKopieKosten
        '
        Me.txtKopieKosten.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKopieKosten.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.txtKopieKosten.Location = New System.Drawing.Point(604, 244)
        Me.txtKopieKosten.Name = "txtKopieKosten"
        Me.txtKopieKosten.ReadOnly = True
        Me.txtKopieKosten.Size = New System.Drawing.Size(100, 23)
        Me.txtKopieKosten.TabIndex = 12
        Me.txtKopieKosten.TabStop = False
        Me.txtKopieKosten.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmd7000_1_Begruendung
        '
        Me.cmd7000_1_Begruendung.Location = New System.Drawing.Point(16, 290)
        Me.cmd7000_1_Begruendung.Name = "cmd7000_1_Begruendung"
        Me.cmd7000_1_Begruendung.Size = New System.Drawing.Size(200, 32)
        Me.cmd7000_1_Begruendung.TabIndex = 14
        Me.cmd7000_1_Begruendung.Text = "&Begründung bearbeiten ..."
        '
        'cmdVerwerfenKopien
        '
        Me.cmdVerwerfenKopien.Location = New System.Drawing.Point(226, 290)
        Me.cmdVerwerfenKopien.Name = "cmdVerwerfenKopien"
        Me.cmdVerwerfenKopien.Size = New System.Drawing.Size(230, 32)
        Me.cmdVerwerfenKopien.TabIndex = 13
        Me.cmdVerwerfenKopien.Text = "Kopieauslagen &verwerfen"
        '
        'fr7001_7002
        '
        Me.fr7001_7002.Controls.Add(Me.chk7001_2_Ermittlungsverfahren)
        Me.fr7001_7002.Controls.Add(Me.fr_7001_2_Ermittlungsverfahren)
        Me.fr7001_7002.Controls.Add(Me.fr7001_2_Hauptsache)
        Me.fr7001_7002.Controls.Add(Me.cmd7001_Begruendung)
        Me.fr7001_7002.Controls.Add(Me.cmd7001_7002_Verwerfen)
        Me.fr7001_7002.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.fr7001_7002.Location = New System.Drawing.Point(591, 260)
        Me.fr7001_7002.Margin = New System.Windows.Forms.Padding(4)
        Me.fr7001_7002.Name = "fr7001_7002"
        Me.fr7001_7002.Padding = New System.Windows.Forms.Padding(4)
        Me.fr7001_7002.Size = New System.Drawing.Size(720, 198)
        Me.fr7001_7002.TabIndex = 2
        Me.fr7001_7002.TabStop = False
        Me.fr7001_7002.Text = "Post- und Telekommunikationsentgelte (Nr. 7001/7002 VV RVG)"
        Me.fr7001_7002.Visible = False
        '
        'chk7001_2_Ermittlungsverfahren
        '
        Me.chk7001_2_Ermittlungsverfahren.AutoSize = True
        Me.chk7001_2_Ermittlungsverfahren.Location = New System.Drawing.Point(13, 146)
        Me.chk7001_2_Ermittlungsverfahren.Margin = New System.Windows.Forms.Padding(4)
        Me.chk7001_2_Ermittlungsverfahren.Name = "chk7001_2_Ermittlungsverfahren"
        Me.chk7001_2_Ermittlungsverfahren.Size = New System.Drawing.Size(333, 21)
        Me.chk7001_2_Ermittlungsverfahren.TabIndex = 26
        Me.chk7001_2_Ermittlungsverfahren.Text = "Nr. 7001/2 auch für Ermittlungsverfahren:"
        Me.chk7001_2_Ermittlungsverfahren.UseVisualStyleBackColor = True
        Me.chk7001_2_Ermittlungsverfahren.Visible = False
        '
        'fr_7001_2_Ermittlungsverfahren
        '
        Me.fr_7001_2_Ermittlungsverfahren.Controls.Add(Me.rb7002_E)
        Me.fr_7001_2_Ermittlungsverfahren.Controls.Add(Me.lbl7002_E)
        Me.fr_7001_2_Ermittlungsverfahren.Controls.Add(Me.rb7001_E)
        Me.fr_7001_2_Ermittlungsverfahren.Controls.Add(Me.lbl7001_E)
        Me.fr_7001_2_Ermittlungsverfahren.Controls.Add(Me.txt7001_E)
        Me.fr_7001_2_Ermittlungsverfahren.Controls.Add(Me.Label26)
        Me.fr_7001_2_Ermittlungsverfahren.Controls.Add(Me.lbl7001_E_Betrag)
        Me.fr_7001_2_Ermittlungsverfahren.Location = New System.Drawing.Point(9, 171)
        Me.fr_7001_2_Ermittlungsverfahren.Margin = New System.Windows.Forms.Padding(4)
        Me.fr_7001_2_Ermittlungsverfahren.Name = "fr_7001_2_Ermittlungsverfahren"
        Me.fr_7001_2_Ermittlungsverfahren.Padding = New System.Windows.Forms.Padding(4)
        Me.fr_7001_2_Ermittlungsverfahren.Size = New System.Drawing.Size(493, 118)
        Me.fr_7001_2_Ermittlungsverfahren.TabIndex = 25
        Me.fr_7001_2_Ermittlungsverfahren.TabStop = False
        Me.fr_7001_2_Ermittlungsverfahren.Text = "Ermittlungsverfahren:"
        Me.fr_7001_2_Ermittlungsverfahren.Visible = False
        '
        'rb7002_E
        '
        Me.rb7002_E.AutoSize = True
        Me.rb7002_E.Checked = True
        Me.rb7002_E.Location = New System.Drawing.Point(4, 80)
        Me.rb7002_E.Margin = New System.Windows.Forms.Padding(4)
        Me.rb7002_E.Name = "rb7002_E"
        Me.rb7002_E.Size = New System.Drawing.Size(17, 16)
        Me.rb7002_E.TabIndex = 14
        Me.rb7002_E.TabStop = True
        Me.rb7002_E.UseVisualStyleBackColor = True
        '
        'lbl7002_E
        '
        Me.lbl7002_E.BackColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl7002_E.ForeColor = System.Drawing.SystemColors.Window
        Me.lbl7002_E.Location = New System.Drawing.Point(31, 81)
        Me.lbl7002_E.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl7002_E.Name = "lbl7002_E"
        Me.lbl7002_E.Padding = New System.Windows.Forms.Padding(7, 0, 0, 0)
        Me.lbl7002_E.Size = New System.Drawing.Size(459, 25)
        Me.lbl7002_E.TabIndex = 13
        Me.lbl7002_E.Text = "VV 7002 - Post- u. Telek.-Ausl. / &PAUSCHALE"
        Me.lbl7002_E.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rb7001_E
        '
        Me.rb7001_E.AutoSize = True
        Me.rb7001_E.Location = New System.Drawing.Point(4, 23)
        Me.rb7001_E.Margin = New System.Windows.Forms.Padding(4)
        Me.rb7001_E.Name = "rb7001_E"
        Me.rb7001_E.Size = New System.Drawing.Size(17, 16)
        Me.rb7001_E.TabIndex = 16
        Me.rb7001_E.TabStop = True
        Me.rb7001_E.UseVisualStyleBackColor = True
        '
        'lbl7001_E
        '
        Me.lbl7001_E.BackColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl7001_E.ForeColor = System.Drawing.SystemColors.Window
        Me.lbl7001_E.Location = New System.Drawing.Point(31, 21)
        Me.lbl7001_E.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl7001_E.Name = "lbl7001_E"
        Me.lbl7001_E.Padding = New System.Windows.Forms.Padding(7, 0, 0, 0)
        Me.lbl7001_E.Size = New System.Drawing.Size(459, 25)
        Me.lbl7001_E.TabIndex = 15
        Me.lbl7001_E.Text = "VV 7001 - Post- u. Telek.-Ausl. / &TATSÄCHLICH"
        Me.lbl7001_E.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt7001_E
        '
        Me.txt7001_E.BackColor = System.Drawing.SystemColors.Window
        Me.txt7001_E.Enabled = False
        Me.txt7001_E.Location = New System.Drawing.Point(419, 50)
        Me.txt7001_E.Margin = New System.Windows.Forms.Padding(4)
        Me.txt7001_E.Name = "txt7001_E"
        Me.txt7001_E.Size = New System.Drawing.Size(69, 23)
        Me.txt7001_E.TabIndex = 17
        Me.txt7001_E.Text = "0"
        Me.txt7001_E.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Window
        Me.Label26.Location = New System.Drawing.Point(343, 50)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(76, 25)
        Me.Label26.TabIndex = 18
        Me.Label26.Text = "Betrag:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl7001_E_Betrag
        '
        Me.lbl7001_E_Betrag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl7001_E_Betrag.AutoSize = True
        Me.lbl7001_E_Betrag.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.lbl7001_E_Betrag.Location = New System.Drawing.Point(31, 50)
        Me.lbl7001_E_Betrag.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl7001_E_Betrag.Name = "lbl7001_E_Betrag"
        Me.lbl7001_E_Betrag.Size = New System.Drawing.Size(253, 17)
        Me.lbl7001_E_Betrag.TabIndex = 19
        Me.lbl7001_E_Betrag.Text = "Höhe der tatsächlichen Auslagen:"
        Me.lbl7001_E_Betrag.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fr7001_2_Hauptsache
        '
        Me.fr7001_2_Hauptsache.Controls.Add(Me.rb7001)
        Me.fr7001_2_Hauptsache.Controls.Add(Me.lbl7001)
        Me.fr7001_2_Hauptsache.Controls.Add(Me.lbl7001_Betrag)
        Me.fr7001_2_Hauptsache.Controls.Add(Me.Label13)
        Me.fr7001_2_Hauptsache.Controls.Add(Me.txt7001)
        Me.fr7001_2_Hauptsache.Controls.Add(Me.rb7002)
        Me.fr7001_2_Hauptsache.Controls.Add(Me.lbl7002)
        Me.fr7001_2_Hauptsache.Location = New System.Drawing.Point(0, 36)
        Me.fr7001_2_Hauptsache.Name = "fr7001_2_Hauptsache"
        Me.fr7001_2_Hauptsache.Size = New System.Drawing.Size(718, 104)
        Me.fr7001_2_Hauptsache.TabIndex = 24
        '
        'rb7001
        '
        Me.rb7001.AutoSize = True
        Me.rb7001.Location = New System.Drawing.Point(16, 8)
        Me.rb7001.Name = "rb7001"
        Me.rb7001.TabIndex = 16
        Me.rb7001.TabStop = True
        Me.rb7001.Text = "&Tatsächliche Auslagen (Nr. 7001) oder keine Auslagenpauschale entstanden (=0,00)" &
    ""
        Me.rb7001.UseVisualStyleBackColor = True
        '
        'lbl7001
        '
        Me.lbl7001.Location = New System.Drawing.Point(16, 0)
        Me.lbl7001.Name = "lbl7001"
        Me.lbl7001.Size = New System.Drawing.Size(100, 22)
        Me.lbl7001.TabIndex = 15
        Me.lbl7001.Text = "VV 7001 - Post- u. Telek.-Ausl. / TATSÄCHLICH"
        Me.lbl7001.Visible = False
        '
        'lbl7001_Betrag
        '
        Me.lbl7001_Betrag.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lbl7001_Betrag.Location = New System.Drawing.Point(36, 39)
        Me.lbl7001_Betrag.Name = "lbl7001_Betrag"
        Me.lbl7001_Betrag.Size = New System.Drawing.Size(440, 22)
        Me.lbl7001_Betrag.TabIndex = 19
        Me.lbl7001_Betrag.Text = "Höhe der tatsächlichen Auslagen"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(490, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 22)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Betrag:"
        Me.Label13.Visible = False
        '
        'txt7001
        '
        Me.txt7001.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7001.Enabled = False
        Me.txt7001.Location = New System.Drawing.Point(604, 36)
        Me.txt7001.Name = "txt7001"
        Me.txt7001.Size = New System.Drawing.Size(100, 23)
        Me.txt7001.TabIndex = 17
        Me.txt7001.Text = "0"
        Me.txt7001.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rb7002
        '
        Me.rb7002.AutoSize = True
        Me.rb7002.Checked = True
        Me.rb7002.Location = New System.Drawing.Point(16, 72)
        Me.rb7002.Name = "rb7002"
        Me.rb7002.TabIndex = 14
        Me.rb7002.TabStop = True
        Me.rb7002.Text = "&Pauschale (Nr. 7002)"
        Me.rb7002.UseVisualStyleBackColor = True
        '
        'lbl7002
        '
        Me.lbl7002.Location = New System.Drawing.Point(16, 0)
        Me.lbl7002.Name = "lbl7002"
        Me.lbl7002.Size = New System.Drawing.Size(100, 22)
        Me.lbl7002.TabIndex = 13
        Me.lbl7002.Text = "VV 7002 - Post- u. Telek.-Ausl. / PAUSCHALE"
        Me.lbl7002.Visible = False
        '
        'cmd7001_Begruendung
        '
        Me.cmd7001_Begruendung.Location = New System.Drawing.Point(16, 152)
        Me.cmd7001_Begruendung.Name = "cmd7001_Begruendung"
        Me.cmd7001_Begruendung.Size = New System.Drawing.Size(200, 32)
        Me.cmd7001_Begruendung.TabIndex = 23
        Me.cmd7001_Begruendung.Text = "&Begründung bearbeiten ..."
        '
        'cmd7001_7002_Verwerfen
        '
        Me.cmd7001_7002_Verwerfen.Location = New System.Drawing.Point(226, 152)
        Me.cmd7001_7002_Verwerfen.Name = "cmd7001_7002_Verwerfen"
        Me.cmd7001_7002_Verwerfen.Size = New System.Drawing.Size(230, 32)
        Me.cmd7001_7002_Verwerfen.TabIndex = 5
        Me.cmd7001_7002_Verwerfen.Text = "&Standard wiederherstellen"
        '
        'frAuslagen_Sonstige
        '
        Me.frAuslagen_Sonstige.Controls.Add(Me.lblSonstigeAuslagen_steuerpflichtig_Titel)
        Me.frAuslagen_Sonstige.Controls.Add(Me.lblSonstigeAuslagenSteuerpflichtig)
        Me.frAuslagen_Sonstige.Controls.Add(Me.Label17)
        Me.frAuslagen_Sonstige.Controls.Add(Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag)
        Me.frAuslagen_Sonstige.Controls.Add(Me.lblSonstigeAuslagenSteuerpflichtigBezeichnung)
        Me.frAuslagen_Sonstige.Controls.Add(Me.txtSonstigeAuslagenSteuerpflichtigBegruendung)
        Me.frAuslagen_Sonstige.Controls.Add(Me.lblSonstigeAuslagen_NichtSteuerpflichtig_Titel)
        Me.frAuslagen_Sonstige.Controls.Add(Me.lblSonstigeAuslagenNichtSteuerpflichtig)
        Me.frAuslagen_Sonstige.Controls.Add(Me.Label18)
        Me.frAuslagen_Sonstige.Controls.Add(Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag)
        Me.frAuslagen_Sonstige.Controls.Add(Me.lblSonstigeAuslagenNichtsteuerpflichtigBegruendung)
        Me.frAuslagen_Sonstige.Controls.Add(Me.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung)
        Me.frAuslagen_Sonstige.Controls.Add(Me.cmdSonstigeAuslagen_Begruendung)
        Me.frAuslagen_Sonstige.Controls.Add(Me.cmdSonstigeAuslagen)
        Me.frAuslagen_Sonstige.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.frAuslagen_Sonstige.Location = New System.Drawing.Point(595, 674)
        Me.frAuslagen_Sonstige.Margin = New System.Windows.Forms.Padding(4)
        Me.frAuslagen_Sonstige.Name = "frAuslagen_Sonstige"
        Me.frAuslagen_Sonstige.Padding = New System.Windows.Forms.Padding(4)
        Me.frAuslagen_Sonstige.Size = New System.Drawing.Size(720, 300)
        Me.frAuslagen_Sonstige.TabIndex = 5
        Me.frAuslagen_Sonstige.TabStop = False
        Me.frAuslagen_Sonstige.Text = "Sonstige Auslagen und Anrechnungen"
        Me.frAuslagen_Sonstige.Visible = False
        '
        'lblSonstigeAuslagen_steuerpflichtig_Titel
        '
        Me.lblSonstigeAuslagen_steuerpflichtig_Titel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblSonstigeAuslagen_steuerpflichtig_Titel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSonstigeAuslagen_steuerpflichtig_Titel.Location = New System.Drawing.Point(16, 42)
        Me.lblSonstigeAuslagen_steuerpflichtig_Titel.Name = "lblSonstigeAuslagen_steuerpflichtig_Titel"
        Me.lblSonstigeAuslagen_steuerpflichtig_Titel.Size = New System.Drawing.Size(688, 22)
        Me.lblSonstigeAuslagen_steuerpflichtig_Titel.TabIndex = 14
        Me.lblSonstigeAuslagen_steuerpflichtig_Titel.Text = "Steuerpflichtig (mit Umsatzsteuer)"
        '
        'lblSonstigeAuslagenSteuerpflichtig
        '
        Me.lblSonstigeAuslagenSteuerpflichtig.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblSonstigeAuslagenSteuerpflichtig.Location = New System.Drawing.Point(16, 71)
        Me.lblSonstigeAuslagenSteuerpflichtig.Name = "lblSonstigeAuslagenSteuerpflichtig"
        Me.lblSonstigeAuslagenSteuerpflichtig.Size = New System.Drawing.Size(460, 22)
        Me.lblSonstigeAuslagenSteuerpflichtig.TabIndex = 0
        Me.lblSonstigeAuslagenSteuerpflichtig.Text = "Betrag der Auslagen bzw. Anrechnungen"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(490, 42)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 20)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "Betrag:"
        Me.Label17.Visible = False
        '
        'txtSonstigeAuslagen_Steuerpflichtig_Betrag
        '
        Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag.Location = New System.Drawing.Point(604, 68)
        Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag.Name = "txtSonstigeAuslagen_Steuerpflichtig_Betrag"
        Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag.Size = New System.Drawing.Size(100, 23)
        Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag.TabIndex = 11
        Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag.TabStop = False
        Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag.Text = "0"
        Me.txtSonstigeAuslagen_Steuerpflichtig_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSonstigeAuslagenSteuerpflichtigBezeichnung
        '
        Me.lblSonstigeAuslagenSteuerpflichtigBezeichnung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblSonstigeAuslagenSteuerpflichtigBezeichnung.Location = New System.Drawing.Point(16, 105)
        Me.lblSonstigeAuslagenSteuerpflichtigBezeichnung.Name = "lblSonstigeAuslagenSteuerpflichtigBezeichnung"
        Me.lblSonstigeAuslagenSteuerpflichtigBezeichnung.Size = New System.Drawing.Size(190, 22)
        Me.lblSonstigeAuslagenSteuerpflichtigBezeichnung.TabIndex = 0
        Me.lblSonstigeAuslagenSteuerpflichtigBezeichnung.Text = "Begründung"
        '
        'txtSonstigeAuslagenSteuerpflichtigBegruendung
        '
        Me.txtSonstigeAuslagenSteuerpflichtigBegruendung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSonstigeAuslagenSteuerpflichtigBegruendung.Location = New System.Drawing.Point(215, 102)
        Me.txtSonstigeAuslagenSteuerpflichtigBegruendung.Name = "txtSonstigeAuslagenSteuerpflichtigBegruendung"
        Me.txtSonstigeAuslagenSteuerpflichtigBegruendung.Size = New System.Drawing.Size(489, 23)
        Me.txtSonstigeAuslagenSteuerpflichtigBegruendung.TabIndex = 13
        '
        'lblSonstigeAuslagen_NichtSteuerpflichtig_Titel
        '
        Me.lblSonstigeAuslagen_NichtSteuerpflichtig_Titel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblSonstigeAuslagen_NichtSteuerpflichtig_Titel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSonstigeAuslagen_NichtSteuerpflichtig_Titel.Location = New System.Drawing.Point(16, 146)
        Me.lblSonstigeAuslagen_NichtSteuerpflichtig_Titel.Name = "lblSonstigeAuslagen_NichtSteuerpflichtig_Titel"
        Me.lblSonstigeAuslagen_NichtSteuerpflichtig_Titel.Size = New System.Drawing.Size(688, 22)
        Me.lblSonstigeAuslagen_NichtSteuerpflichtig_Titel.TabIndex = 20
        Me.lblSonstigeAuslagen_NichtSteuerpflichtig_Titel.Text = "Nicht steuerpflichtig (ohne Umsatzsteuer)"
        '
        'lblSonstigeAuslagenNichtSteuerpflichtig
        '
        Me.lblSonstigeAuslagenNichtSteuerpflichtig.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblSonstigeAuslagenNichtSteuerpflichtig.Location = New System.Drawing.Point(16, 175)
        Me.lblSonstigeAuslagenNichtSteuerpflichtig.Name = "lblSonstigeAuslagenNichtSteuerpflichtig"
        Me.lblSonstigeAuslagenNichtSteuerpflichtig.Size = New System.Drawing.Size(460, 22)
        Me.lblSonstigeAuslagenNichtSteuerpflichtig.TabIndex = 23
        Me.lblSonstigeAuslagenNichtSteuerpflichtig.Text = "Betrag der Auslagen"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(490, 146)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 20)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Betrag:"
        Me.Label18.Visible = False
        '
        'txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag
        '
        Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Location = New System.Drawing.Point(604, 172)
        Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Name = "txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag"
        Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Size = New System.Drawing.Size(100, 23)
        Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.TabIndex = 15
        Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.TabStop = False
        Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Text = "0"
        Me.txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSonstigeAuslagenNichtsteuerpflichtigBegruendung
        '
        Me.lblSonstigeAuslagenNichtsteuerpflichtigBegruendung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblSonstigeAuslagenNichtsteuerpflichtigBegruendung.Location = New System.Drawing.Point(16, 209)
        Me.lblSonstigeAuslagenNichtsteuerpflichtigBegruendung.Name = "lblSonstigeAuslagenNichtsteuerpflichtigBegruendung"
        Me.lblSonstigeAuslagenNichtsteuerpflichtigBegruendung.Size = New System.Drawing.Size(190, 22)
        Me.lblSonstigeAuslagenNichtsteuerpflichtigBegruendung.TabIndex = 0
        Me.lblSonstigeAuslagenNichtsteuerpflichtigBegruendung.Text = "Begründung"
        '
        'txtSonstigeAuslagenNichtSteuerpflichtigBegruendung
        '
        Me.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.Location = New System.Drawing.Point(215, 206)
        Me.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.Name = "txtSonstigeAuslagenNichtSteuerpflichtigBegruendung"
        Me.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.Size = New System.Drawing.Size(489, 23)
        Me.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.TabIndex = 17
        '
        'cmdSonstigeAuslagen_Begruendung
        '
        Me.cmdSonstigeAuslagen_Begruendung.Location = New System.Drawing.Point(16, 252)
        Me.cmdSonstigeAuslagen_Begruendung.Name = "cmdSonstigeAuslagen_Begruendung"
        Me.cmdSonstigeAuslagen_Begruendung.Size = New System.Drawing.Size(200, 32)
        Me.cmdSonstigeAuslagen_Begruendung.TabIndex = 22
        Me.cmdSonstigeAuslagen_Begruendung.Text = "&Begründung bearbeiten ..."
        '
        'cmdSonstigeAuslagen
        '
        Me.cmdSonstigeAuslagen.Location = New System.Drawing.Point(226, 252)
        Me.cmdSonstigeAuslagen.Name = "cmdSonstigeAuslagen"
        Me.cmdSonstigeAuslagen.Size = New System.Drawing.Size(230, 32)
        Me.cmdSonstigeAuslagen.TabIndex = 2
        Me.cmdSonstigeAuslagen.Text = "Sonstige Auslagen &verwerfen"
        '
        'fr7000_2
        '
        Me.fr7000_2.Controls.Add(Me.lbl7000_2_Dateiversendung)
        Me.fr7000_2.Controls.Add(Me.Label15)
        Me.fr7000_2.Controls.Add(Me.Label9)
        Me.fr7000_2.Controls.Add(Me.lblDateiversendung)
        Me.fr7000_2.Controls.Add(Me.txt7000_2)
        Me.fr7000_2.Controls.Add(Me.txtDateiversendung)
        Me.fr7000_2.Controls.Add(Me.lbEinArbeitsgang)
        Me.fr7000_2.Controls.Add(Me.txt7000_2_Arbeitsgang)
        Me.fr7000_2.Controls.Add(Me.txtArbeitsgang)
        Me.fr7000_2.Controls.Add(Me.lbl7000_2_Hinweis)
        Me.fr7000_2.Controls.Add(Me.cmd7000_2_Begruendung)
        Me.fr7000_2.Controls.Add(Me.cmdDateiversendungverwerfen)
        Me.fr7000_2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.fr7000_2.Location = New System.Drawing.Point(596, 18)
        Me.fr7000_2.Margin = New System.Windows.Forms.Padding(4)
        Me.fr7000_2.Name = "fr7000_2"
        Me.fr7000_2.Padding = New System.Windows.Forms.Padding(4)
        Me.fr7000_2.Size = New System.Drawing.Size(720, 246)
        Me.fr7000_2.TabIndex = 1
        Me.fr7000_2.TabStop = False
        Me.fr7000_2.Text = "Dokumentenpauschale für Dateien (Nr. 7000 Nr. 2 VV RVG)"
        Me.fr7000_2.Visible = False
        '
        'lbl7000_2_Dateiversendung
        '
        Me.lbl7000_2_Dateiversendung.Location = New System.Drawing.Point(16, 0)
        Me.lbl7000_2_Dateiversendung.Name = "lbl7000_2_Dateiversendung"
        Me.lbl7000_2_Dateiversendung.Size = New System.Drawing.Size(100, 22)
        Me.lbl7000_2_Dateiversendung.TabIndex = 14
        Me.lbl7000_2_Dateiversendung.Text = "VV 7000 Nr. 2 - Dateiversendung"
        Me.lbl7000_2_Dateiversendung.Visible = False
        '
        'Label15
        '
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(490, 44)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 20)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Anzahl"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(604, 44)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 20)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Betrag"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDateiversendung
        '
        Me.lblDateiversendung.Location = New System.Drawing.Point(16, 71)
        Me.lblDateiversendung.Name = "lblDateiversendung"
        Me.lblDateiversendung.Size = New System.Drawing.Size(460, 22)
        Me.lblDateiversendung.TabIndex = 0
        Me.lblDateiversendung.Text = "&Anzahl versandter Dateien"
        '
        'txt7000_2
        '
        Me.txt7000_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_2.Location = New System.Drawing.Point(490, 68)
        Me.txt7000_2.Name = "txt7000_2"
        Me.txt7000_2.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_2.TabIndex = 1
        Me.txt7000_2.Text = "0"
        Me.txt7000_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDateiversendung
        '
        Me.txtDateiversendung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDateiversendung.Enabled = False
        Me.txtDateiversendung.Location = New System.Drawing.Point(604, 68)
        Me.txtDateiversendung.Name = "txtDateiversendung"
        Me.txtDateiversendung.Size = New System.Drawing.Size(100, 23)
        Me.txtDateiversendung.TabIndex = 11
        Me.txtDateiversendung.TabStop = False
        Me.txtDateiversendung.Text = "0"
        Me.txtDateiversendung.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbEinArbeitsgang
        '
        Me.lbEinArbeitsgang.Location = New System.Drawing.Point(16, 102)
        Me.lbEinArbeitsgang.Name = "lbEinArbeitsgang"
        Me.lbEinArbeitsgang.Size = New System.Drawing.Size(460, 40)
        Me.lbEinArbeitsgang.TabIndex = 24
        Me.lbEinArbeitsgang.Text = "&In einem Arbeitsgang überlassene bzw. bereitgestellte Dateien (Anzahl der Arbeit" &
    "sgänge)"
        '
        'txt7000_2_Arbeitsgang
        '
        Me.txt7000_2_Arbeitsgang.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7000_2_Arbeitsgang.Location = New System.Drawing.Point(490, 102)
        Me.txt7000_2_Arbeitsgang.Name = "txt7000_2_Arbeitsgang"
        Me.txt7000_2_Arbeitsgang.Size = New System.Drawing.Size(100, 23)
        Me.txt7000_2_Arbeitsgang.TabIndex = 2
        Me.txt7000_2_Arbeitsgang.Text = "0"
        Me.txt7000_2_Arbeitsgang.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtArbeitsgang
        '
        Me.txtArbeitsgang.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtArbeitsgang.Enabled = False
        Me.txtArbeitsgang.Location = New System.Drawing.Point(604, 102)
        Me.txtArbeitsgang.Name = "txtArbeitsgang"
        Me.txtArbeitsgang.Size = New System.Drawing.Size(100, 23)
        Me.txtArbeitsgang.TabIndex = 26
        Me.txtArbeitsgang.TabStop = False
        Me.txtArbeitsgang.Text = "0"
        Me.txtArbeitsgang.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl7000_2_Hinweis
        '
        Me.lbl7000_2_Hinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lbl7000_2_Hinweis.Location = New System.Drawing.Point(16, 152)
        Me.lbl7000_2_Hinweis.Name = "lbl7000_2_Hinweis"
        Me.lbl7000_2_Hinweis.Size = New System.Drawing.Size(688, 40)
        Me.lbl7000_2_Hinweis.TabIndex = 27
        Me.lbl7000_2_Hinweis.Text = "Beachte VV 7000 Anm. Abs. 2: Bei Übertragung von der Papierform in die elektronisc" &
    "he Form im Einverständnis mit dem Auftraggeber entsteht statt Nr. 2 mindestens d" &
    "ie Pauschale nach Nr. 1."
        '
        'cmd7000_2_Begruendung
        '
        Me.cmd7000_2_Begruendung.Location = New System.Drawing.Point(16, 200)
        Me.cmd7000_2_Begruendung.Name = "cmd7000_2_Begruendung"
        Me.cmd7000_2_Begruendung.Size = New System.Drawing.Size(200, 32)
        Me.cmd7000_2_Begruendung.TabIndex = 4
        Me.cmd7000_2_Begruendung.Text = "&Begründung bearbeiten ..."
        '
        'cmdDateiversendungverwerfen
        '
        Me.cmdDateiversendungverwerfen.Location = New System.Drawing.Point(226, 200)
        Me.cmdDateiversendungverwerfen.Name = "cmdDateiversendungverwerfen"
        Me.cmdDateiversendungverwerfen.Size = New System.Drawing.Size(230, 32)
        Me.cmdDateiversendungverwerfen.TabIndex = 3
        Me.cmdDateiversendungverwerfen.Text = "Dateiversendung &verwerfen"
        '
        'Linie1
        '
        Me.Linie1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Linie1.Location = New System.Drawing.Point(27, 148)
        Me.Linie1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Linie1.Name = "Linie1"
        Me.Linie1.Size = New System.Drawing.Size(800, 1)
        Me.Linie1.TabIndex = 4
        '
        'txtSummeTotal
        '
        Me.txtSummeTotal.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSummeTotal.Location = New System.Drawing.Point(533, 209)
        Me.txtSummeTotal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSummeTotal.Name = "txtSummeTotal"
        Me.txtSummeTotal.ReadOnly = True
        Me.txtSummeTotal.Size = New System.Drawing.Size(107, 15)
        Me.txtSummeTotal.TabIndex = 3
        Me.txtSummeTotal.Text = "0"
        Me.txtSummeTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSumme
        '
        Me.txtSumme.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSumme.Location = New System.Drawing.Point(533, 160)
        Me.txtSumme.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSumme.Name = "txtSumme"
        Me.txtSumme.ReadOnly = True
        Me.txtSumme.Size = New System.Drawing.Size(107, 15)
        Me.txtSumme.TabIndex = 2
        Me.txtSumme.Text = "0"
        Me.txtSumme.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRegelverguetung
        '
        Me.lblRegelverguetung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.lblRegelverguetung.Location = New System.Drawing.Point(300, 600)
        Me.lblRegelverguetung.Name = "lblRegelverguetung"
        Me.lblRegelverguetung.Size = New System.Drawing.Size(600, 40)
        Me.lblRegelverguetung.TabIndex = 0
        Me.lblRegelverguetung.Text = "Regelvergütung §§ 13, 50 RVG"
        Me.lblRegelverguetung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRegelverguetung.Visible = False
        '
        'lblSummeTotal
        '
        Me.lblSummeTotal.Location = New System.Drawing.Point(100, 213)
        Me.lblSummeTotal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSummeTotal.Name = "lblSummeTotal"
        Me.lblSummeTotal.Size = New System.Drawing.Size(293, 32)
        Me.lblSummeTotal.TabIndex = 1
        Me.lblSummeTotal.Text = "Summe mit Auslagen und Steuern:"
        Me.lblSummeTotal.TextAlign = System.Drawing.ContentAlignment.TopRight

    End Sub

End Class
