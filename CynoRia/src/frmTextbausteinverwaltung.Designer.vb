<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextbausteinverwaltung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTextbausteinverwaltung))
        Me.frTextbausteinverwaltung = New CynoRia.LawRahmen
        Me.frRechnungsart = New System.Windows.Forms.Panel
        Me.rtfBausteineditor = New System.Windows.Forms.TextBox
        Me.cmdStandard = New CynoRia.LawSchaltflaeche
        Me.cmdSpeichern = New CynoRia.LawSchaltflaeche
        Me.frSchlusssatz = New CynoRia.LawRahmen
        Me.txtFaelligkeit = New System.Windows.Forms.TextBox
        Me.lblGruss = New System.Windows.Forms.Label
        Me.txtGruss = New System.Windows.Forms.TextBox
        Me.lblFaelligkeitHinweis = New System.Windows.Forms.Label
        Me.cmdFaelligkeitStandard = New CynoRia.LawSchaltflaeche
        Me.cmdFaelligkeitSpeichern = New CynoRia.LawSchaltflaeche
        Me.GroupBox1 = New CynoRia.LawRahmen
        Me.tvMustertexte = New System.Windows.Forms.TreeView
        Me.cmdNeuerOrdner = New CynoRia.LawSchaltflaeche
        Me.cmdUmbenennen = New CynoRia.LawSchaltflaeche
        Me.lblFundstelle = New System.Windows.Forms.Label
        Me.txtFundstelle = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMustertextName = New System.Windows.Forms.TextBox
        Me.rtfMustertextEditor = New System.Windows.Forms.TextBox
        Me.cmdNeu = New CynoRia.LawSchaltflaeche
        Me.cmdLoeschen = New CynoRia.LawSchaltflaeche
        Me.cmdMustertextUebernehmen = New CynoRia.LawSchaltflaeche
        Me.cmdSchließen = New CynoRia.LawSchaltflaeche
        Me.frTextbausteinverwaltung.SuspendLayout()
        Me.frSchlusssatz.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'frTextbausteinverwaltung
        '
        Me.frTextbausteinverwaltung.Controls.Add(Me.frRechnungsart)
        Me.frTextbausteinverwaltung.Controls.Add(Me.rtfBausteineditor)
        Me.frTextbausteinverwaltung.Controls.Add(Me.cmdStandard)
        Me.frTextbausteinverwaltung.Controls.Add(Me.cmdSpeichern)
        Me.frTextbausteinverwaltung.Location = New System.Drawing.Point(16, 16)
        Me.frTextbausteinverwaltung.Name = "frTextbausteinverwaltung"
        Me.frTextbausteinverwaltung.Size = New System.Drawing.Size(728, 280)
        Me.frTextbausteinverwaltung.TabIndex = 0
        Me.frTextbausteinverwaltung.TabStop = False
        Me.frTextbausteinverwaltung.Text = "Rechnungs- und Antragstexte (Einleitung)"
        '
        'frRechnungsart
        '
        Me.frRechnungsart.BackColor = System.Drawing.Color.White
        Me.frRechnungsart.Location = New System.Drawing.Point(12, 34)
        Me.frRechnungsart.Name = "frRechnungsart"
        Me.frRechnungsart.Size = New System.Drawing.Size(292, 234)
        Me.frRechnungsart.TabIndex = 0
        '
        'rtfBausteineditor
        '
        Me.rtfBausteineditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtfBausteineditor.Location = New System.Drawing.Point(312, 38)
        Me.rtfBausteineditor.Name = "rtfBausteineditor"
        Me.rtfBausteineditor.AcceptsReturn = True
        Me.rtfBausteineditor.Multiline = True
        Me.rtfBausteineditor.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.rtfBausteineditor.Size = New System.Drawing.Size(400, 186)
        Me.rtfBausteineditor.TabIndex = 1
        Me.rtfBausteineditor.Text = ""
        '
        'cmdStandard
        '
        Me.cmdStandard.Location = New System.Drawing.Point(312, 234)
        Me.cmdStandard.Name = "cmdStandard"
        Me.cmdStandard.Size = New System.Drawing.Size(130, 32)
        Me.cmdStandard.TabIndex = 3
        Me.cmdStandard.Text = "Standar&dtext"
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Location = New System.Drawing.Point(532, 234)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(180, 32)
        Me.cmdSpeichern.TabIndex = 2
        Me.cmdSpeichern.Text = "&Text übernehmen"
        '
        'frSchlusssatz
        '
        Me.frSchlusssatz.Controls.Add(Me.txtFaelligkeit)
        Me.frSchlusssatz.Controls.Add(Me.lblGruss)
        Me.frSchlusssatz.Controls.Add(Me.txtGruss)
        Me.frSchlusssatz.Controls.Add(Me.lblFaelligkeitHinweis)
        Me.frSchlusssatz.Controls.Add(Me.cmdFaelligkeitStandard)
        Me.frSchlusssatz.Controls.Add(Me.cmdFaelligkeitSpeichern)
        Me.frSchlusssatz.Location = New System.Drawing.Point(16, 308)
        Me.frSchlusssatz.Name = "frSchlusssatz"
        Me.frSchlusssatz.Size = New System.Drawing.Size(728, 136)
        Me.frSchlusssatz.TabIndex = 1
        Me.frSchlusssatz.TabStop = False
        Me.frSchlusssatz.Text = "Schluss der Mandantenschreiben (Fälligkeit und Grußformel)"
        '
        'txtFaelligkeit
        '
        Me.txtFaelligkeit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFaelligkeit.Location = New System.Drawing.Point(16, 38)
        Me.txtFaelligkeit.Name = "txtFaelligkeit"
        Me.txtFaelligkeit.Size = New System.Drawing.Size(696, 23)
        Me.txtFaelligkeit.TabIndex = 0
        '
        'lblGruss
        '
        Me.lblGruss.Location = New System.Drawing.Point(16, 70)
        Me.lblGruss.Name = "lblGruss"
        Me.lblGruss.Size = New System.Drawing.Size(230, 23)
        Me.lblGruss.TabIndex = 4
        Me.lblGruss.Text = "&Grußformel für Mandantenschreiben"
        Me.lblGruss.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGruss
        '
        Me.txtGruss.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGruss.Location = New System.Drawing.Point(250, 70)
        Me.txtGruss.Name = "txtGruss"
        Me.txtGruss.Size = New System.Drawing.Size(462, 23)
        Me.txtGruss.TabIndex = 5
        '
        'lblFaelligkeitHinweis
        '
        Me.lblFaelligkeitHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblFaelligkeitHinweis.Location = New System.Drawing.Point(16, 100)
        Me.lblFaelligkeitHinweis.Name = "lblFaelligkeitHinweis"
        Me.lblFaelligkeitHinweis.Size = New System.Drawing.Size(410, 32)
        Me.lblFaelligkeitHinweis.TabIndex = 1
        Me.lblFaelligkeitHinweis.Text = "Nur bei Rechnung und Vorschuss; das Programm ergänzt das Fälligkeitsdatum. Grußfo" & _
            "rmel leer = ohne Gruß."
        Me.lblFaelligkeitHinweis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdFaelligkeitStandard
        '
        Me.cmdFaelligkeitStandard.Location = New System.Drawing.Point(440, 100)
        Me.cmdFaelligkeitStandard.Name = "cmdFaelligkeitStandard"
        Me.cmdFaelligkeitStandard.Size = New System.Drawing.Size(130, 30)
        Me.cmdFaelligkeitStandard.TabIndex = 3
        Me.cmdFaelligkeitStandard.Text = "Standardtext"
        '
        'cmdFaelligkeitSpeichern
        '
        Me.cmdFaelligkeitSpeichern.Location = New System.Drawing.Point(582, 100)
        Me.cmdFaelligkeitSpeichern.Name = "cmdFaelligkeitSpeichern"
        Me.cmdFaelligkeitSpeichern.Size = New System.Drawing.Size(130, 30)
        Me.cmdFaelligkeitSpeichern.TabIndex = 2
        Me.cmdFaelligkeitSpeichern.Text = "Ü&bernehmen"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tvMustertexte)
        Me.GroupBox1.Controls.Add(Me.cmdNeuerOrdner)
        Me.GroupBox1.Controls.Add(Me.cmdUmbenennen)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtMustertextName)
        Me.GroupBox1.Controls.Add(Me.lblFundstelle)
        Me.GroupBox1.Controls.Add(Me.txtFundstelle)
        Me.GroupBox1.Controls.Add(Me.rtfMustertextEditor)
        Me.GroupBox1.Controls.Add(Me.cmdNeu)
        Me.GroupBox1.Controls.Add(Me.cmdLoeschen)
        Me.GroupBox1.Controls.Add(Me.cmdMustertextUebernehmen)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 456)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(728, 300)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mustertexte für Begründungen"
        '
        'tvMustertexte
        '
        Me.tvMustertexte.AllowDrop = True
        Me.tvMustertexte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvMustertexte.HideSelection = False
        Me.tvMustertexte.LabelEdit = True
        Me.tvMustertexte.Location = New System.Drawing.Point(16, 38)
        Me.tvMustertexte.Name = "tvMustertexte"
        Me.tvMustertexte.ShowLines = False
        Me.tvMustertexte.Size = New System.Drawing.Size(264, 210)
        Me.tvMustertexte.TabIndex = 0
        '
        'cmdNeuerOrdner
        '
        Me.cmdNeuerOrdner.Location = New System.Drawing.Point(16, 256)
        Me.cmdNeuerOrdner.Name = "cmdNeuerOrdner"
        Me.cmdNeuerOrdner.Size = New System.Drawing.Size(128, 30)
        Me.cmdNeuerOrdner.TabIndex = 1
        Me.cmdNeuerOrdner.Text = "Neuer &Ordner"
        '
        'cmdUmbenennen
        '
        Me.cmdUmbenennen.Location = New System.Drawing.Point(152, 256)
        Me.cmdUmbenennen.Name = "cmdUmbenennen"
        Me.cmdUmbenennen.Size = New System.Drawing.Size(128, 30)
        Me.cmdUmbenennen.TabIndex = 2
        Me.cmdUmbenennen.Text = "&Umbenennen"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(294, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Name"
        '
        'txtMustertextName
        '
        Me.txtMustertextName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMustertextName.Location = New System.Drawing.Point(380, 38)
        Me.txtMustertextName.Name = "txtMustertextName"
        Me.txtMustertextName.Size = New System.Drawing.Size(332, 23)
        Me.txtMustertextName.TabIndex = 4
        '
        'lblFundstelle
        '
        Me.lblFundstelle.AutoSize = True
        Me.lblFundstelle.Location = New System.Drawing.Point(294, 72)
        Me.lblFundstelle.Name = "lblFundstelle"
        Me.lblFundstelle.TabIndex = 5
        Me.lblFundstelle.Text = "Fundstelle"
        '
        'txtFundstelle
        '
        Me.txtFundstelle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFundstelle.Location = New System.Drawing.Point(380, 69)
        Me.txtFundstelle.Name = "txtFundstelle"
        Me.txtFundstelle.Size = New System.Drawing.Size(332, 23)
        Me.txtFundstelle.TabIndex = 6
        '
        'rtfMustertextEditor
        '
        Me.rtfMustertextEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtfMustertextEditor.Location = New System.Drawing.Point(296, 100)
        Me.rtfMustertextEditor.Name = "rtfMustertextEditor"
        Me.rtfMustertextEditor.AcceptsReturn = True
        Me.rtfMustertextEditor.Multiline = True
        Me.rtfMustertextEditor.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.rtfMustertextEditor.Size = New System.Drawing.Size(416, 148)
        Me.rtfMustertextEditor.TabIndex = 7
        Me.rtfMustertextEditor.Text = ""
        '
        'cmdNeu
        '
        Me.cmdNeu.Location = New System.Drawing.Point(296, 256)
        Me.cmdNeu.Name = "cmdNeu"
        Me.cmdNeu.Size = New System.Drawing.Size(110, 30)
        Me.cmdNeu.TabIndex = 8
        Me.cmdNeu.Text = "&Neuer Text"
        '
        'cmdLoeschen
        '
        Me.cmdLoeschen.Location = New System.Drawing.Point(414, 256)
        Me.cmdLoeschen.Name = "cmdLoeschen"
        Me.cmdLoeschen.Size = New System.Drawing.Size(100, 30)
        Me.cmdLoeschen.TabIndex = 9
        Me.cmdLoeschen.Text = "&Löschen"
        '
        'cmdMustertextUebernehmen
        '
        Me.cmdMustertextUebernehmen.Location = New System.Drawing.Point(532, 256)
        Me.cmdMustertextUebernehmen.Name = "cmdMustertextUebernehmen"
        Me.cmdMustertextUebernehmen.Size = New System.Drawing.Size(180, 30)
        Me.cmdMustertextUebernehmen.TabIndex = 10
        Me.cmdMustertextUebernehmen.Text = "Text &speichern"
        '
        'cmdSchließen
        '
        Me.cmdSchließen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdSchließen.Hauptschaltflaeche = True
        Me.cmdSchließen.Location = New System.Drawing.Point(628, 770)
        Me.cmdSchließen.Name = "cmdSchließen"
        Me.cmdSchließen.Size = New System.Drawing.Size(116, 32)
        Me.cmdSchließen.TabIndex = 3
        Me.cmdSchließen.Text = "S&chließen"
        '
        'frmTextbausteinverwaltung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.CancelButton = Me.cmdSchließen
        Me.ClientSize = New System.Drawing.Size(760, 818)
        Me.Controls.Add(Me.frTextbausteinverwaltung)
        Me.Controls.Add(Me.frSchlusssatz)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSchließen)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTextbausteinverwaltung"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QuanoBex RVG premium: Textbausteine"
        Me.frTextbausteinverwaltung.ResumeLayout(False)
        Me.frSchlusssatz.ResumeLayout(False)
        Me.frSchlusssatz.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frTextbausteinverwaltung As LawRahmen
    Public WithEvents frRechnungsart As System.Windows.Forms.Panel
    Public WithEvents cmdSpeichern As LawSchaltflaeche
    Public WithEvents cmdStandard As LawSchaltflaeche
    Public WithEvents rtfBausteineditor As System.Windows.Forms.TextBox
    Public WithEvents frSchlusssatz As LawRahmen
    Public WithEvents txtFaelligkeit As System.Windows.Forms.TextBox
    Public WithEvents lblGruss As System.Windows.Forms.Label
    Public WithEvents txtGruss As System.Windows.Forms.TextBox
    Public WithEvents lblFaelligkeitHinweis As System.Windows.Forms.Label
    Public WithEvents cmdFaelligkeitStandard As LawSchaltflaeche
    Public WithEvents cmdFaelligkeitSpeichern As LawSchaltflaeche
    Public WithEvents cmdSchließen As LawSchaltflaeche
    Public WithEvents GroupBox1 As LawRahmen
    Public WithEvents cmdMustertextUebernehmen As LawSchaltflaeche
    Public WithEvents rtfMustertextEditor As System.Windows.Forms.TextBox
    Friend WithEvents txtMustertextName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tvMustertexte As System.Windows.Forms.TreeView
    Public WithEvents cmdNeuerOrdner As LawSchaltflaeche
    Public WithEvents cmdUmbenennen As LawSchaltflaeche
    Friend WithEvents lblFundstelle As System.Windows.Forms.Label
    Friend WithEvents txtFundstelle As System.Windows.Forms.TextBox
    Public WithEvents cmdNeu As LawSchaltflaeche
    Public WithEvents cmdLoeschen As LawSchaltflaeche
End Class
