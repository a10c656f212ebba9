Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistrierung
	Inherits System.Windows.Forms.Form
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
	Public WithEvents frLizenz As CynoRia.LawRahmen
	Public WithEvents txtRegistrierung As System.Windows.Forms.TextBox
	Public WithEvents txtProdukt As System.Windows.Forms.TextBox
	Public WithEvents OKButton As CynoRia.LawSchaltflaeche
	Public WithEvents txtName As System.Windows.Forms.TextBox
	Public WithEvents txtHersteller As System.Windows.Forms.TextBox
	Public WithEvents CancelButton_Renamed As CynoRia.LawSchaltflaeche
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistrierung))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.frLizenz = New CynoRia.LawRahmen()
		Me.txtRegistrierung = New System.Windows.Forms.TextBox()
		Me.txtProdukt = New System.Windows.Forms.TextBox()
		Me.OKButton = New CynoRia.LawSchaltflaeche()
		Me.txtName = New System.Windows.Forms.TextBox()
		Me.txtHersteller = New System.Windows.Forms.TextBox()
		Me.CancelButton_Renamed = New CynoRia.LawSchaltflaeche()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Image1 = New System.Windows.Forms.PictureBox()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frLizenz.SuspendLayout()
		Me.SuspendLayout()
		'
		'Image1
		'
		Me.Image1.BackColor = System.Drawing.Color.White
		Me.Image1.Image = My.Resources.Resources.quanobex_logo_rvg_premium
		Me.Image1.Location = New System.Drawing.Point(16, 16)
		Me.Image1.Name = "Image1"
		Me.Image1.Size = New System.Drawing.Size(300, 376)
		Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.Image1.TabIndex = 6
		Me.Image1.TabStop = False
		'
		'frLizenz
		'
		Me.frLizenz.Controls.Add(Me.Label4)
		Me.frLizenz.Controls.Add(Me.Label1)
		Me.frLizenz.Controls.Add(Me.txtHersteller)
		Me.frLizenz.Controls.Add(Me.Label3)
		Me.frLizenz.Controls.Add(Me.txtProdukt)
		Me.frLizenz.Controls.Add(Me.Label2)
		Me.frLizenz.Controls.Add(Me.txtName)
		Me.frLizenz.Controls.Add(Me.Label5)
		Me.frLizenz.Controls.Add(Me.txtRegistrierung)
		Me.frLizenz.Location = New System.Drawing.Point(336, 16)
		Me.frLizenz.Name = "frLizenz"
		Me.frLizenz.Size = New System.Drawing.Size(408, 328)
		Me.frLizenz.TabIndex = 0
		Me.frLizenz.TabStop = False
		Me.frLizenz.Text = "Lizenzdaten"
		'
		'txtRegistrierung
		'
		Me.txtRegistrierung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtRegistrierung.Location = New System.Drawing.Point(16, 256)
		Me.txtRegistrierung.Name = "txtRegistrierung"
		Me.txtRegistrierung.Size = New System.Drawing.Size(376, 23)
		Me.txtRegistrierung.TabIndex = 1
		'
		'txtProdukt
		'
		Me.txtProdukt.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
		Me.txtProdukt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtProdukt.Location = New System.Drawing.Point(16, 144)
		Me.txtProdukt.Name = "txtProdukt"
		Me.txtProdukt.ReadOnly = True
		Me.txtProdukt.Size = New System.Drawing.Size(376, 23)
		Me.txtProdukt.TabIndex = 4
		Me.txtProdukt.TabStop = False
		'
		'OKButton
		'
		Me.OKButton.Hauptschaltflaeche = True
		Me.OKButton.Location = New System.Drawing.Point(628, 360)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.Size = New System.Drawing.Size(116, 32)
		Me.OKButton.TabIndex = 2
		Me.OKButton.Text = "&Registrieren"
		'
		'txtName
		'
		Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtName.Location = New System.Drawing.Point(16, 200)
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(376, 23)
		Me.txtName.TabIndex = 0
		'
		'txtHersteller
		'
		Me.txtHersteller.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
		Me.txtHersteller.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtHersteller.Location = New System.Drawing.Point(16, 88)
		Me.txtHersteller.Name = "txtHersteller"
		Me.txtHersteller.ReadOnly = True
		Me.txtHersteller.Size = New System.Drawing.Size(376, 23)
		Me.txtHersteller.TabIndex = 5
		Me.txtHersteller.TabStop = False
		'
		'CancelButton_Renamed
		'
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(496, 360)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(116, 32)
		Me.CancelButton_Renamed.TabIndex = 3
		Me.CancelButton_Renamed.Text = "&Abbrechen"
		'
		'Label4
		'
		Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
		Me.Label4.Location = New System.Drawing.Point(16, 36)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(376, 22)
		Me.Label4.TabIndex = 11
		Me.Label4.Text = "Bitte übernehmen Sie die Angaben aus Ihrem Freischaltbrief."
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(16, 236)
		Me.Label5.Name = "Label5"
		Me.Label5.TabIndex = 9
		Me.Label5.Text = "Registrierungsnummer"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(16, 124)
		Me.Label3.Name = "Label3"
		Me.Label3.TabIndex = 8
		Me.Label3.Text = "Produkt"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(16, 180)
		Me.Label2.Name = "Label2"
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "Lizenznehmer/in"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(16, 68)
		Me.Label1.Name = "Label1"
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "Hersteller"
		'
		'frmRegistrierung
		'
		Me.AcceptButton = Me.OKButton
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
		Me.CancelButton = Me.CancelButton_Renamed
		Me.ClientSize = New System.Drawing.Size(760, 408)
		Me.Controls.Add(Me.frLizenz)
		Me.Controls.Add(Me.OKButton)
		Me.Controls.Add(Me.CancelButton_Renamed)
		Me.Controls.Add(Me.Image1)
		Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
		Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmRegistrierung"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "QuanoBex RVG premium: Registrierung"
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frLizenz.ResumeLayout(False)
		Me.frLizenz.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
