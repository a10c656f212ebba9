<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemo
#Region "Windows Form-Designer"
	Inherits System.Windows.Forms.Form
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdAbbrechen As LawSchaltflaeche
	Public WithEvents cmdRegistrierung As LawSchaltflaeche
	Public WithEvents cmdStart As LawSchaltflaeche
	Public WithEvents frTestphase As LawRahmen
	Public WithEvents lblDatum As System.Windows.Forms.Label
	Public WithEvents lblTestphase As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemo))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdAbbrechen = New LawSchaltflaeche
		Me.cmdRegistrierung = New LawSchaltflaeche
		Me.cmdStart = New LawSchaltflaeche
		Me.frTestphase = New LawRahmen
		Me.lblDatum = New System.Windows.Forms.Label
		Me.lblTestphase = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Image1 = New System.Windows.Forms.PictureBox
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frTestphase.SuspendLayout()
		Me.SuspendLayout()
		'
		'Image1
		'
		Me.Image1.BackColor = System.Drawing.Color.White
		Me.Image1.Image = My.Resources.quanobex_logo_rvg_premium
		Me.Image1.Location = New System.Drawing.Point(16, 16)
		Me.Image1.Name = "Image1"
		Me.Image1.Size = New System.Drawing.Size(340, 368)
		Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.Image1.TabIndex = 6
		Me.Image1.TabStop = False
		'
		'frTestphase
		'
		Me.frTestphase.Controls.Add(Me.lblDatum)
		Me.frTestphase.Controls.Add(Me.lblTestphase)
		Me.frTestphase.Controls.Add(Me.Label1)
		Me.frTestphase.Location = New System.Drawing.Point(376, 16)
		Me.frTestphase.Name = "frTestphase"
		Me.frTestphase.Size = New System.Drawing.Size(368, 220)
		Me.frTestphase.TabIndex = 3
		Me.frTestphase.TabStop = False
		Me.frTestphase.Text = "Testphase"
		'
		'lblDatum
		'
		Me.lblDatum.Font = New System.Drawing.Font("Segoe UI Semibold", 28.0!)
		Me.lblDatum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblDatum.Location = New System.Drawing.Point(12, 38)
		Me.lblDatum.Name = "lblDatum"
		Me.lblDatum.Size = New System.Drawing.Size(84, 56)
		Me.lblDatum.TabIndex = 0
		Me.lblDatum.Text = "15"
		Me.lblDatum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lblTestphase
		'
		Me.lblTestphase.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!)
		Me.lblTestphase.Location = New System.Drawing.Point(104, 44)
		Me.lblTestphase.Name = "lblTestphase"
		Me.lblTestphase.Size = New System.Drawing.Size(248, 44)
		Me.lblTestphase.TabIndex = 1
		Me.lblTestphase.Text = "verbleibende Programmaufrufe in der Testphase"
		Me.lblTestphase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label1
		'
		Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
		Me.Label1.Location = New System.Drawing.Point(16, 108)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(336, 96)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Sie können das Programm jetzt starten und später registrieren. Nach der ersten In" & _
		"stallation ist das 15-mal möglich. Danach schalten Sie es mit einer Lizenz von w" & _
		"ww.quanobex.de endgültig frei."
		'
		'cmdRegistrierung
		'
		Me.cmdRegistrierung.Hauptschaltflaeche = True
		Me.cmdRegistrierung.Location = New System.Drawing.Point(376, 256)
		Me.cmdRegistrierung.Name = "cmdRegistrierung"
		Me.cmdRegistrierung.Size = New System.Drawing.Size(368, 36)
		Me.cmdRegistrierung.TabIndex = 1
		Me.cmdRegistrierung.Text = "Jetzt &registrieren ..."
		'
		'cmdStart
		'
		Me.cmdStart.Location = New System.Drawing.Point(376, 302)
		Me.cmdStart.Name = "cmdStart"
		Me.cmdStart.Size = New System.Drawing.Size(368, 36)
		Me.cmdStart.TabIndex = 0
		Me.cmdStart.Text = "&Programm starten (Testphase)"
		'
		'cmdAbbrechen
		'
		Me.cmdAbbrechen.Location = New System.Drawing.Point(376, 348)
		Me.cmdAbbrechen.Name = "cmdAbbrechen"
		Me.cmdAbbrechen.Size = New System.Drawing.Size(368, 36)
		Me.cmdAbbrechen.TabIndex = 2
		Me.cmdAbbrechen.Text = "&Abbrechen"
		'
		'frmDemo
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(760, 400)
		Me.ControlBox = False
		Me.Controls.Add(Me.Image1)
		Me.Controls.Add(Me.frTestphase)
		Me.Controls.Add(Me.cmdRegistrierung)
		Me.Controls.Add(Me.cmdStart)
		Me.Controls.Add(Me.cmdAbbrechen)
		Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
		Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDemo"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "QuanoBex RVG premium: Testphase"
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frTestphase.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
