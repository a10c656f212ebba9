<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRechnung
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdRechnungErstellen As LawSchaltflaeche
	Public WithEvents cmdSchließen As LawSchaltflaeche
	Public WithEvents frDaten As LawRahmen
	Public WithEvents frInhalt As LawRahmen
	Public WithEvents txtBriefanrede As System.Windows.Forms.TextBox
	Public WithEvents txtRechnungsnummer As System.Windows.Forms.TextBox
	Public WithEvents txtGeschaeftsnummer As System.Windows.Forms.TextBox
	Public WithEvents rtfRechnungsinhalt As System.Windows.Forms.RichTextBox
	Public WithEvents rtfAdressat As System.Windows.Forms.RichTextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblBriefanrede As System.Windows.Forms.Label
	Public WithEvents lblRechnungsnummer As System.Windows.Forms.Label
	Public WithEvents lblGeschaeftsnummer As System.Windows.Forms.Label
	Public WithEvents lblAdressat As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRechnung))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdRechnungErstellen = New CynoRia.LawSchaltflaeche
		Me.cmdSchließen = New CynoRia.LawSchaltflaeche
		Me.frDaten = New CynoRia.LawRahmen
		Me.frInhalt = New CynoRia.LawRahmen
		Me.txtBriefanrede = New System.Windows.Forms.TextBox
		Me.txtRechnungsnummer = New System.Windows.Forms.TextBox
		Me.txtGeschaeftsnummer = New System.Windows.Forms.TextBox
		Me.rtfRechnungsinhalt = New System.Windows.Forms.RichTextBox
		Me.rtfAdressat = New System.Windows.Forms.RichTextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.lblBriefanrede = New System.Windows.Forms.Label
		Me.lblRechnungsnummer = New System.Windows.Forms.Label
		Me.lblGeschaeftsnummer = New System.Windows.Forms.Label
		Me.lblAdressat = New System.Windows.Forms.Label
		Me.frDaten.SuspendLayout()
		Me.frInhalt.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
		Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
		Me.Label1.Location = New System.Drawing.Point(16, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
		Me.Label1.Size = New System.Drawing.Size(688, 44)
		Me.Label1.TabIndex = 12
		Me.Label1.Text = "Änderungen an den Texten werden in die Rechnung übernommen, aber nicht in die Ber"& _
			"echnung zurückgeschrieben."
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'frDaten
		'
		Me.frDaten.Controls.Add(Me.lblAdressat)
		Me.frDaten.Controls.Add(Me.rtfAdressat)
		Me.frDaten.Controls.Add(Me.lblGeschaeftsnummer)
		Me.frDaten.Controls.Add(Me.txtGeschaeftsnummer)
		Me.frDaten.Controls.Add(Me.lblRechnungsnummer)
		Me.frDaten.Controls.Add(Me.txtRechnungsnummer)
		Me.frDaten.Controls.Add(Me.lblBriefanrede)
		Me.frDaten.Controls.Add(Me.txtBriefanrede)
		Me.frDaten.Location = New System.Drawing.Point(16, 72)
		Me.frDaten.Name = "frDaten"
		Me.frDaten.Size = New System.Drawing.Size(688, 192)
		Me.frDaten.TabIndex = 0
		Me.frDaten.TabStop = False
		Me.frDaten.Text = "Empfänger und Rechnungsdaten"
		'
		'frInhalt
		'
		Me.frInhalt.Controls.Add(Me.rtfRechnungsinhalt)
		Me.frInhalt.Location = New System.Drawing.Point(16, 276)
		Me.frInhalt.Name = "frInhalt"
		Me.frInhalt.Size = New System.Drawing.Size(688, 352)
		Me.frInhalt.TabIndex = 1
		Me.frInhalt.TabStop = False
		Me.frInhalt.Text = "Rechnungsinhalt"
		'
		'txtBriefanrede
		'
		Me.txtBriefanrede.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtBriefanrede.Location = New System.Drawing.Point(340, 146)
		Me.txtBriefanrede.Name = "txtBriefanrede"
		Me.txtBriefanrede.Size = New System.Drawing.Size(332, 23)
		Me.txtBriefanrede.TabIndex = 7
		'
		'txtRechnungsnummer
		'
		Me.txtRechnungsnummer.BackColor = System.Drawing.Color.White
		Me.txtRechnungsnummer.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtRechnungsnummer.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
		Me.txtRechnungsnummer.Location = New System.Drawing.Point(462, 92)
		Me.txtRechnungsnummer.Name = "txtRechnungsnummer"
		Me.txtRechnungsnummer.ReadOnly = True
		Me.txtRechnungsnummer.Size = New System.Drawing.Size(210, 16)
		Me.txtRechnungsnummer.TabIndex = 5
		Me.txtRechnungsnummer.TabStop = False
		'
		'txtGeschaeftsnummer
		'
		Me.txtGeschaeftsnummer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtGeschaeftsnummer.Location = New System.Drawing.Point(340, 58)
		Me.txtGeschaeftsnummer.Name = "txtGeschaeftsnummer"
		Me.txtGeschaeftsnummer.Size = New System.Drawing.Size(332, 23)
		Me.txtGeschaeftsnummer.TabIndex = 3
		'
		'rtfRechnungsinhalt
		'
		Me.rtfRechnungsinhalt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.rtfRechnungsinhalt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rtfRechnungsinhalt.Location = New System.Drawing.Point(16, 38)
		Me.rtfRechnungsinhalt.Name = "rtfRechnungsinhalt"
		Me.rtfRechnungsinhalt.Size = New System.Drawing.Size(656, 298)
		Me.rtfRechnungsinhalt.TabIndex = 0
		Me.rtfRechnungsinhalt.Text = ""
		'
		'rtfAdressat
		'
		Me.rtfAdressat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.rtfAdressat.Location = New System.Drawing.Point(16, 58)
		Me.rtfAdressat.Name = "rtfAdressat"
		Me.rtfAdressat.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
		Me.rtfAdressat.Size = New System.Drawing.Size(300, 116)
		Me.rtfAdressat.TabIndex = 1
		Me.rtfAdressat.Text = ""
		'
		'lblBriefanrede
		'
		Me.lblBriefanrede.AutoSize = True
		Me.lblBriefanrede.Location = New System.Drawing.Point(340, 126)
		Me.lblBriefanrede.Name = "lblBriefanrede"
		Me.lblBriefanrede.TabIndex = 6
		Me.lblBriefanrede.Text = "&Briefanrede"
		'
		'lblRechnungsnummer
		'
		Me.lblRechnungsnummer.AutoSize = True
		Me.lblRechnungsnummer.Location = New System.Drawing.Point(340, 92)
		Me.lblRechnungsnummer.Name = "lblRechnungsnummer"
		Me.lblRechnungsnummer.TabIndex = 4
		Me.lblRechnungsnummer.Text = "Rechnungsnummer"
		'
		'lblGeschaeftsnummer
		'
		Me.lblGeschaeftsnummer.AutoSize = True
		Me.lblGeschaeftsnummer.Location = New System.Drawing.Point(340, 38)
		Me.lblGeschaeftsnummer.Name = "lblGeschaeftsnummer"
		Me.lblGeschaeftsnummer.TabIndex = 2
		Me.lblGeschaeftsnummer.Text = "&Geschäftsnummer"
		'
		'lblAdressat
		'
		Me.lblAdressat.AutoSize = True
		Me.lblAdressat.Location = New System.Drawing.Point(16, 38)
		Me.lblAdressat.Name = "lblAdressat"
		Me.lblAdressat.TabIndex = 0
		Me.lblAdressat.Text = "&Adressat"
		'
		'cmdSchließen
		'
		Me.cmdSchließen.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdSchließen.Location = New System.Drawing.Point(432, 644)
		Me.cmdSchließen.Name = "cmdSchließen"
		Me.cmdSchließen.Size = New System.Drawing.Size(128, 32)
		Me.cmdSchließen.TabIndex = 11
		Me.cmdSchließen.Text = "&Schließen"
		'
		'cmdRechnungErstellen
		'
		Me.cmdRechnungErstellen.Hauptschaltflaeche = True
		Me.cmdRechnungErstellen.Location = New System.Drawing.Point(576, 644)
		Me.cmdRechnungErstellen.Name = "cmdRechnungErstellen"
		Me.cmdRechnungErstellen.Size = New System.Drawing.Size(128, 32)
		Me.cmdRechnungErstellen.TabIndex = 10
		Me.cmdRechnungErstellen.Text = "&Rechnung erstellen"
		'
		'frmRechnung
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
		Me.CancelButton = Me.cmdSchließen
		Me.ClientSize = New System.Drawing.Size(720, 692)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.frDaten)
		Me.Controls.Add(Me.frInhalt)
		Me.Controls.Add(Me.cmdRechnungErstellen)
		Me.Controls.Add(Me.cmdSchließen)
		Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
		Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmRechnung"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "QuanoBex RVG premium: Rechnungsvorschau"
		Me.frDaten.ResumeLayout(False)
		Me.frDaten.PerformLayout()
		Me.frInhalt.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
