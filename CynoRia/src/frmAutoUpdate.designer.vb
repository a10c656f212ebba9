<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoUpdate))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.lblAlteVersion = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNeueVersion = New System.Windows.Forms.Label()
        Me.frNeuerungen = New CynoRia.LawRahmen()
        Me.lblHinweiseUpdate = New System.Windows.Forms.Label()
        Me.frKosten = New CynoRia.LawRahmen()
        Me.lblHinweiseKostenpflicht = New System.Windows.Forms.Label()
        Me.chk30TagekeineUpdatepruefung = New System.Windows.Forms.CheckBox()
        Me.cmdAbbrechen = New CynoRia.LawSchaltflaeche()
        Me.cmdUpdateinstallieren = New CynoRia.LawSchaltflaeche()
        Me.Label6 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frNeuerungen.SuspendLayout()
        Me.frKosten.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = My.Resources.Resources.quanobex_logo_rvg_premium
        Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(220, 150)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI Semibold", 14.0!)
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(256, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Eine neue Version steht bereit"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.label1.Location = New System.Drawing.Point(258, 76)
        Me.label1.Name = "label1"
        Me.label1.TabIndex = 13
        Me.label1.Text = "Ihre Version"
        '
        'lblAlteVersion
        '
        Me.lblAlteVersion.AutoSize = True
        Me.lblAlteVersion.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblAlteVersion.Location = New System.Drawing.Point(380, 76)
        Me.lblAlteVersion.Name = "lblAlteVersion"
        Me.lblAlteVersion.TabIndex = 12
        Me.lblAlteVersion.Text = "-"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(258, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Neue Version"
        '
        'lblNeueVersion
        '
        Me.lblNeueVersion.AutoSize = True
        Me.lblNeueVersion.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblNeueVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.lblNeueVersion.Location = New System.Drawing.Point(380, 100)
        Me.lblNeueVersion.Name = "lblNeueVersion"
        Me.lblNeueVersion.TabIndex = 11
        Me.lblNeueVersion.Text = "-"
        '
        'frNeuerungen
        '
        Me.frNeuerungen.Controls.Add(Me.lblHinweiseUpdate)
        Me.frNeuerungen.Location = New System.Drawing.Point(16, 182)
        Me.frNeuerungen.Name = "frNeuerungen"
        Me.frNeuerungen.Size = New System.Drawing.Size(728, 200)
        Me.frNeuerungen.TabIndex = 0
        Me.frNeuerungen.TabStop = False
        Me.frNeuerungen.Text = "Neuerungen"
        '
        'lblHinweiseUpdate
        '
        Me.lblHinweiseUpdate.Location = New System.Drawing.Point(16, 36)
        Me.lblHinweiseUpdate.Name = "lblHinweiseUpdate"
        Me.lblHinweiseUpdate.Size = New System.Drawing.Size(696, 150)
        Me.lblHinweiseUpdate.TabIndex = 8
        Me.lblHinweiseUpdate.UseMnemonic = False
        '
        'frKosten
        '
        Me.frKosten.Controls.Add(Me.lblHinweiseKostenpflicht)
        Me.frKosten.Location = New System.Drawing.Point(16, 394)
        Me.frKosten.Name = "frKosten"
        Me.frKosten.Size = New System.Drawing.Size(728, 104)
        Me.frKosten.TabIndex = 1
        Me.frKosten.TabStop = False
        Me.frKosten.Text = "Kosten"
        '
        'lblHinweiseKostenpflicht
        '
        Me.lblHinweiseKostenpflicht.Location = New System.Drawing.Point(16, 36)
        Me.lblHinweiseKostenpflicht.Name = "lblHinweiseKostenpflicht"
        Me.lblHinweiseKostenpflicht.Size = New System.Drawing.Size(696, 56)
        Me.lblHinweiseKostenpflicht.TabIndex = 6
        Me.lblHinweiseKostenpflicht.UseMnemonic = False
        '
        'chk30TagekeineUpdatepruefung
        '
        Me.chk30TagekeineUpdatepruefung.Location = New System.Drawing.Point(18, 514)
        Me.chk30TagekeineUpdatepruefung.Name = "chk30TagekeineUpdatepruefung"
        Me.chk30TagekeineUpdatepruefung.Size = New System.Drawing.Size(340, 40)
        Me.chk30TagekeineUpdatepruefung.TabIndex = 4
        Me.chk30TagekeineUpdatepruefung.Text = "In den nächsten 30 Tagen nicht nach neuen Versionen suchen"
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.Location = New System.Drawing.Point(384, 518)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(168, 32)
        Me.cmdAbbrechen.TabIndex = 3
        Me.cmdAbbrechen.Text = "&Ohne Update fortfahren"
        '
        'cmdUpdateinstallieren
        '
        Me.cmdUpdateinstallieren.Hauptschaltflaeche = True
        Me.cmdUpdateinstallieren.Location = New System.Drawing.Point(564, 518)
        Me.cmdUpdateinstallieren.Name = "cmdUpdateinstallieren"
        Me.cmdUpdateinstallieren.Size = New System.Drawing.Size(180, 32)
        Me.cmdUpdateinstallieren.TabIndex = 2
        Me.cmdUpdateinstallieren.Text = "&Update installieren"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(384, 558)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(360, 36)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Das Update wird heruntergeladen (bitte etwas Geduld), das Programm wird beendet u" &
    "nd die Installation gestartet."
        '
        'frmAutoUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(760, 608)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.lblAlteVersion)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblNeueVersion)
        Me.Controls.Add(Me.frNeuerungen)
        Me.Controls.Add(Me.frKosten)
        Me.Controls.Add(Me.chk30TagekeineUpdatepruefung)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdUpdateinstallieren)
        Me.Controls.Add(Me.Label6)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QuanoBex RVG premium: Neue Version"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frNeuerungen.ResumeLayout(False)
        Me.frKosten.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chk30TagekeineUpdatepruefung As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdAbbrechen As CynoRia.LawSchaltflaeche
    Friend WithEvents cmdUpdateinstallieren As CynoRia.LawSchaltflaeche
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents frNeuerungen As LawRahmen
    Friend WithEvents frKosten As LawRahmen
    Friend WithEvents lblHinweiseKostenpflicht As System.Windows.Forms.Label
    Friend WithEvents lblHinweiseUpdate As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNeueVersion As System.Windows.Forms.Label
    Friend WithEvents lblAlteVersion As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
End Class
