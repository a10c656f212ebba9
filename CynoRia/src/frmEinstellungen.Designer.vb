<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEinstellungen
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
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents pnlKnoepfe As System.Windows.Forms.Panel
	Public WithEvents cmdAbbrechen As CynoRia.LawSchaltflaeche
	Public WithEvents cmdOK As CynoRia.LawSchaltflaeche
	Public WithEvents frRVGtabelle As CynoRia.LawRahmen
	Friend WithEvents rbNeueTabelle As System.Windows.Forms.RadioButton
	Friend WithEvents rbAlteTabelle As System.Windows.Forms.RadioButton
	Public WithEvents frRechnungsausgabe As CynoRia.LawRahmen
	Friend WithEvents rbOpenOffice As System.Windows.Forms.RadioButton
	Friend WithEvents rbWord As System.Windows.Forms.RadioButton
	Public WithEvents frRechnung As CynoRia.LawRahmen
	Friend WithEvents lblMandatsverwaltungvorhanden As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents frStundenhonorar As CynoRia.LawRahmen
	Public WithEvents txtStundensatz As System.Windows.Forms.TextBox
	Public WithEvents lblStundensatz As System.Windows.Forms.Label
	Public WithEvents frSchrittweite As CynoRia.LawRahmen
	Public WithEvents txtSchrittweite As System.Windows.Forms.TextBox
	Public WithEvents lblSchrittweite As System.Windows.Forms.Label
	Public WithEvents frMWSt As CynoRia.LawRahmen
	Public WithEvents cboUmsatzsteuer As System.Windows.Forms.ComboBox
	Public WithEvents lblUmsatzsteuersatz As System.Windows.Forms.Label
	Public WithEvents frRechnungsnumme As CynoRia.LawRahmen
	Public WithEvents txtVortext As System.Windows.Forms.TextBox
	Public WithEvents txtLfdNr As System.Windows.Forms.TextBox
	Public WithEvents txtNachtext As System.Windows.Forms.TextBox
	Public WithEvents lblAnfangstext As System.Windows.Forms.Label
	Public WithEvents lblLfdNr As System.Windows.Forms.Label
	Public WithEvents lblNachtext As System.Windows.Forms.Label
	Public WithEvents lblNullstellen As System.Windows.Forms.Label
	Friend WithEvents chkMandat As System.Windows.Forms.CheckBox
	Public WithEvents frGebuehrenrahmen As CynoRia.LawRahmen
	Friend WithEvents chkGrenzenAusblendenJa As System.Windows.Forms.CheckBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents rbTabelle2021 As System.Windows.Forms.RadioButton
	Friend WithEvents rbTabelle2025 As System.Windows.Forms.RadioButton
	Friend WithEvents frERechnung As LawRahmen
    Friend WithEvents txtZfKontoInhaber As TextBox
    Friend WithEvents txtZfBic As TextBox
    Friend WithEvents txtZfIban As TextBox
    Friend WithEvents txtZfSteuernummer As TextBox
    Friend WithEvents txtZfUStId As TextBox
    Friend WithEvents txtZfOrt As TextBox
    Friend WithEvents txtZfPLZ As TextBox
    Friend WithEvents txtZfStrasse As TextBox
    Friend WithEvents txtZfname As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents txtZfKreditinstitut As TextBox
    Friend WithEvents frAntragsteller As LawRahmen
    Friend WithEvents frEinsteiger As LawRahmen
    Friend WithEvents chkEinsteiger As CheckBox
    Friend WithEvents lblAntName As Label
    Friend WithEvents txtAntName As TextBox
    Friend WithEvents lblAntVorname As Label
    Friend WithEvents txtAntVorname As TextBox
    Friend WithEvents lblAntGrad As Label
    Friend WithEvents txtAntGrad As TextBox
    Friend WithEvents lblAntNation As Label
    Friend WithEvents txtAntNation As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEinstellungen))
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.pnlKnoepfe = New System.Windows.Forms.Panel()
		Me.frERechnung = New CynoRia.LawRahmen()
		Me.txtZfKreditinstitut = New System.Windows.Forms.TextBox()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.txtZfKontoInhaber = New System.Windows.Forms.TextBox()
		Me.txtZfBic = New System.Windows.Forms.TextBox()
		Me.txtZfIban = New System.Windows.Forms.TextBox()
		Me.txtZfSteuernummer = New System.Windows.Forms.TextBox()
		Me.txtZfUStId = New System.Windows.Forms.TextBox()
		Me.txtZfOrt = New System.Windows.Forms.TextBox()
		Me.txtZfPLZ = New System.Windows.Forms.TextBox()
		Me.txtZfStrasse = New System.Windows.Forms.TextBox()
		Me.txtZfname = New System.Windows.Forms.TextBox()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.frAntragsteller = New CynoRia.LawRahmen()
		Me.frEinsteiger = New CynoRia.LawRahmen()
		Me.chkEinsteiger = New System.Windows.Forms.CheckBox()
		Me.txtAntNation = New System.Windows.Forms.TextBox()
		Me.lblAntNation = New System.Windows.Forms.Label()
		Me.txtAntGrad = New System.Windows.Forms.TextBox()
		Me.lblAntGrad = New System.Windows.Forms.Label()
		Me.txtAntVorname = New System.Windows.Forms.TextBox()
		Me.lblAntVorname = New System.Windows.Forms.Label()
		Me.txtAntName = New System.Windows.Forms.TextBox()
		Me.lblAntName = New System.Windows.Forms.Label()
		Me.frGebuehrenrahmen = New CynoRia.LawRahmen()
		Me.chkGrenzenAusblendenJa = New System.Windows.Forms.CheckBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.cmdAbbrechen = New CynoRia.LawSchaltflaeche()
		Me.cmdOK = New CynoRia.LawSchaltflaeche()
		Me.frRVGtabelle = New CynoRia.LawRahmen()
		Me.rbTabelle2025 = New System.Windows.Forms.RadioButton()
		Me.rbTabelle2021 = New System.Windows.Forms.RadioButton()
		Me.rbNeueTabelle = New System.Windows.Forms.RadioButton()
		Me.rbAlteTabelle = New System.Windows.Forms.RadioButton()
		Me.frRechnungsausgabe = New CynoRia.LawRahmen()
		Me.rbOpenOffice = New System.Windows.Forms.RadioButton()
		Me.rbWord = New System.Windows.Forms.RadioButton()
		Me.frRechnung = New CynoRia.LawRahmen()
		Me.chkMandat = New System.Windows.Forms.CheckBox()
		Me.lblMandatsverwaltungvorhanden = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.frStundenhonorar = New CynoRia.LawRahmen()
		Me.txtStundensatz = New System.Windows.Forms.TextBox()
		Me.lblStundensatz = New System.Windows.Forms.Label()
		Me.frSchrittweite = New CynoRia.LawRahmen()
		Me.txtSchrittweite = New System.Windows.Forms.TextBox()
		Me.lblSchrittweite = New System.Windows.Forms.Label()
		Me.frMWSt = New CynoRia.LawRahmen()
		Me.cboUmsatzsteuer = New System.Windows.Forms.ComboBox()
		Me.lblUmsatzsteuersatz = New System.Windows.Forms.Label()
		Me.frRechnungsnumme = New CynoRia.LawRahmen()
		Me.txtVortext = New System.Windows.Forms.TextBox()
		Me.txtLfdNr = New System.Windows.Forms.TextBox()
		Me.txtNachtext = New System.Windows.Forms.TextBox()
		Me.lblAnfangstext = New System.Windows.Forms.Label()
		Me.lblLfdNr = New System.Windows.Forms.Label()
		Me.lblNachtext = New System.Windows.Forms.Label()
		Me.lblNullstellen = New System.Windows.Forms.Label()
		Me.Panel1.SuspendLayout()
		Me.pnlKnoepfe.SuspendLayout()
		Me.frERechnung.SuspendLayout()
		Me.frAntragsteller.SuspendLayout()
		Me.frGebuehrenrahmen.SuspendLayout()
		Me.frRVGtabelle.SuspendLayout()
		Me.frRechnungsausgabe.SuspendLayout()
		Me.frRechnung.SuspendLayout()
		Me.frStundenhonorar.SuspendLayout()
		Me.frSchrittweite.SuspendLayout()
		Me.frMWSt.SuspendLayout()
		Me.frRechnungsnumme.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
		Me.Panel1.Controls.Add(Me.frERechnung)
		Me.Panel1.Controls.Add(Me.frEinsteiger)
		Me.Panel1.Controls.Add(Me.frAntragsteller)
		Me.Panel1.Controls.Add(Me.frGebuehrenrahmen)
		Me.Panel1.Controls.Add(Me.frRVGtabelle)
		Me.Panel1.Controls.Add(Me.frRechnungsausgabe)
		Me.Panel1.Controls.Add(Me.frRechnung)
		Me.Panel1.Controls.Add(Me.frStundenhonorar)
		Me.Panel1.Controls.Add(Me.frSchrittweite)
		Me.Panel1.Controls.Add(Me.frMWSt)
		Me.Panel1.Controls.Add(Me.frRechnungsnumme)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(868, 722)
		Me.Panel1.TabIndex = 1
		'
		'pnlKnoepfe
		'
		Me.pnlKnoepfe.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
		Me.pnlKnoepfe.Controls.Add(Me.cmdAbbrechen)
		Me.pnlKnoepfe.Controls.Add(Me.cmdOK)
		Me.pnlKnoepfe.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlKnoepfe.Location = New System.Drawing.Point(0, 722)
		Me.pnlKnoepfe.Name = "pnlKnoepfe"
		Me.pnlKnoepfe.Size = New System.Drawing.Size(868, 50)
		Me.pnlKnoepfe.TabIndex = 2
		'
		'frERechnung
		'
		Me.frERechnung.BackColor = System.Drawing.Color.White
		Me.frERechnung.Controls.Add(Me.txtZfKreditinstitut)
		Me.frERechnung.Controls.Add(Me.Label12)
		Me.frERechnung.Controls.Add(Me.txtZfKontoInhaber)
		Me.frERechnung.Controls.Add(Me.txtZfBic)
		Me.frERechnung.Controls.Add(Me.txtZfIban)
		Me.frERechnung.Controls.Add(Me.txtZfSteuernummer)
		Me.frERechnung.Controls.Add(Me.txtZfUStId)
		Me.frERechnung.Controls.Add(Me.txtZfOrt)
		Me.frERechnung.Controls.Add(Me.txtZfPLZ)
		Me.frERechnung.Controls.Add(Me.txtZfStrasse)
		Me.frERechnung.Controls.Add(Me.txtZfname)
		Me.frERechnung.Controls.Add(Me.Label11)
		Me.frERechnung.Controls.Add(Me.Label10)
		Me.frERechnung.Controls.Add(Me.Label9)
		Me.frERechnung.Controls.Add(Me.Label8)
		Me.frERechnung.Controls.Add(Me.Label7)
		Me.frERechnung.Controls.Add(Me.Label6)
		Me.frERechnung.Controls.Add(Me.Label5)
		Me.frERechnung.Controls.Add(Me.Label4)
		Me.frERechnung.Controls.Add(Me.Label3)
		Me.frERechnung.Location = New System.Drawing.Point(440, 16)
		Me.frERechnung.Name = "frERechnung"
		Me.frERechnung.Size = New System.Drawing.Size(412, 384)
		Me.frERechnung.TabIndex = 39
		Me.frERechnung.TabStop = False
		Me.frERechnung.Text = "Daten für die E-Rechnung"
		'
		'txtZfKreditinstitut
		'
		Me.txtZfKreditinstitut.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfKreditinstitut.Location = New System.Drawing.Point(160, 310)
		Me.txtZfKreditinstitut.Name = "txtZfKreditinstitut"
		Me.txtZfKreditinstitut.Size = New System.Drawing.Size(236, 27)
		Me.txtZfKreditinstitut.TabIndex = 9
		'
		'Label12
		'
		Me.Label12.Location = New System.Drawing.Point(16, 313)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(140, 18)
		Me.Label12.TabIndex = 0
		Me.Label12.Text = "Kreditinstitut"
		'
		'txtZfKontoInhaber
		'
		Me.txtZfKontoInhaber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfKontoInhaber.Location = New System.Drawing.Point(160, 344)
		Me.txtZfKontoInhaber.Name = "txtZfKontoInhaber"
		Me.txtZfKontoInhaber.Size = New System.Drawing.Size(236, 27)
		Me.txtZfKontoInhaber.TabIndex = 10
		'
		'txtZfBic
		'
		Me.txtZfBic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfBic.Location = New System.Drawing.Point(160, 276)
		Me.txtZfBic.Name = "txtZfBic"
		Me.txtZfBic.Size = New System.Drawing.Size(236, 27)
		Me.txtZfBic.TabIndex = 8
		'
		'txtZfIban
		'
		Me.txtZfIban.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfIban.Location = New System.Drawing.Point(160, 242)
		Me.txtZfIban.Name = "txtZfIban"
		Me.txtZfIban.Size = New System.Drawing.Size(236, 27)
		Me.txtZfIban.TabIndex = 7
		'
		'txtZfSteuernummer
		'
		Me.txtZfSteuernummer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfSteuernummer.Location = New System.Drawing.Point(160, 208)
		Me.txtZfSteuernummer.Name = "txtZfSteuernummer"
		Me.txtZfSteuernummer.Size = New System.Drawing.Size(236, 27)
		Me.txtZfSteuernummer.TabIndex = 6
		'
		'txtZfUStId
		'
		Me.txtZfUStId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfUStId.Location = New System.Drawing.Point(160, 174)
		Me.txtZfUStId.Name = "txtZfUStId"
		Me.txtZfUStId.Size = New System.Drawing.Size(236, 27)
		Me.txtZfUStId.TabIndex = 5
		'
		'txtZfOrt
		'
		Me.txtZfOrt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfOrt.Location = New System.Drawing.Point(160, 140)
		Me.txtZfOrt.Name = "txtZfOrt"
		Me.txtZfOrt.Size = New System.Drawing.Size(236, 27)
		Me.txtZfOrt.TabIndex = 4
		'
		'txtZfPLZ
		'
		Me.txtZfPLZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfPLZ.Location = New System.Drawing.Point(160, 106)
		Me.txtZfPLZ.Name = "txtZfPLZ"
		Me.txtZfPLZ.Size = New System.Drawing.Size(236, 27)
		Me.txtZfPLZ.TabIndex = 3
		'
		'txtZfStrasse
		'
		Me.txtZfStrasse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfStrasse.Location = New System.Drawing.Point(160, 72)
		Me.txtZfStrasse.Name = "txtZfStrasse"
		Me.txtZfStrasse.Size = New System.Drawing.Size(236, 27)
		Me.txtZfStrasse.TabIndex = 2
		'
		'txtZfname
		'
		Me.txtZfname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtZfname.Location = New System.Drawing.Point(160, 38)
		Me.txtZfname.Name = "txtZfname"
		Me.txtZfname.Size = New System.Drawing.Size(236, 27)
		Me.txtZfname.TabIndex = 1
		'
		'Label11
		'
		Me.Label11.Location = New System.Drawing.Point(16, 347)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(140, 18)
		Me.Label11.TabIndex = 0
		Me.Label11.Text = "Kontoinhaber/in"
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(16, 279)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(140, 18)
		Me.Label10.TabIndex = 0
		Me.Label10.Text = "BIC"
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(16, 245)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(140, 18)
		Me.Label9.TabIndex = 0
		Me.Label9.Text = "IBAN"
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(16, 211)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(140, 18)
		Me.Label8.TabIndex = 0
		Me.Label8.Text = "Steuernummer"
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(16, 177)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(140, 18)
		Me.Label7.TabIndex = 0
		Me.Label7.Text = "USt-IdNr."
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(16, 143)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(140, 18)
		Me.Label6.TabIndex = 0
		Me.Label6.Text = "Ort"
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 109)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(140, 18)
		Me.Label5.TabIndex = 0
		Me.Label5.Text = "PLZ"
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(16, 75)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(140, 18)
		Me.Label4.TabIndex = 0
		Me.Label4.Text = "Straße"
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(16, 41)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(140, 18)
		Me.Label3.TabIndex = 0
		Me.Label3.Text = "Name bzw. Firma"
		'
		'frEinsteiger
		'
		Me.frEinsteiger.BackColor = System.Drawing.Color.White
		Me.frEinsteiger.Controls.Add(Me.chkEinsteiger)
		Me.frEinsteiger.Location = New System.Drawing.Point(440, 562)
		Me.frEinsteiger.Name = "frEinsteiger"
		Me.frEinsteiger.Size = New System.Drawing.Size(412, 64)
		Me.frEinsteiger.TabIndex = 41
		Me.frEinsteiger.TabStop = False
		Me.frEinsteiger.Text = "Einsteiger-Modus"
		'
		'chkEinsteiger
		'
		Me.chkEinsteiger.AutoSize = True
		Me.chkEinsteiger.Location = New System.Drawing.Point(16, 34)
		Me.chkEinsteiger.Name = "chkEinsteiger"
		Me.chkEinsteiger.Size = New System.Drawing.Size(300, 24)
		Me.chkEinsteiger.TabIndex = 0
		Me.chkEinsteiger.Text = "Schritthinweise für neue Anwender anzeigen"
		Me.chkEinsteiger.UseVisualStyleBackColor = True
		'
		'frAntragsteller
		'
		Me.frAntragsteller.BackColor = System.Drawing.Color.White
		Me.frAntragsteller.Controls.Add(Me.txtAntNation)
		Me.frAntragsteller.Controls.Add(Me.lblAntNation)
		Me.frAntragsteller.Controls.Add(Me.txtAntGrad)
		Me.frAntragsteller.Controls.Add(Me.lblAntGrad)
		Me.frAntragsteller.Controls.Add(Me.txtAntVorname)
		Me.frAntragsteller.Controls.Add(Me.lblAntVorname)
		Me.frAntragsteller.Controls.Add(Me.txtAntName)
		Me.frAntragsteller.Controls.Add(Me.lblAntName)
		Me.frAntragsteller.Location = New System.Drawing.Point(440, 408)
		Me.frAntragsteller.Name = "frAntragsteller"
		Me.frAntragsteller.Size = New System.Drawing.Size(412, 146)
		Me.frAntragsteller.TabIndex = 40
		Me.frAntragsteller.TabStop = False
		Me.frAntragsteller.Text = "Antragsteller für Kostenfestsetzungsanträge"
		'
		'txtAntNation
		'
		Me.txtAntNation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtAntNation.Location = New System.Drawing.Point(346, 106)
		Me.txtAntNation.Name = "txtAntNation"
		Me.txtAntNation.Size = New System.Drawing.Size(50, 27)
		Me.txtAntNation.TabIndex = 4
		'
		'lblAntNation
		'
		Me.lblAntNation.Location = New System.Drawing.Point(292, 109)
		Me.lblAntNation.Name = "lblAntNation"
		Me.lblAntNation.Size = New System.Drawing.Size(50, 18)
		Me.lblAntNation.TabIndex = 0
		Me.lblAntNation.Text = "Nation"
		'
		'txtAntGrad
		'
		Me.txtAntGrad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtAntGrad.Location = New System.Drawing.Point(160, 106)
		Me.txtAntGrad.Name = "txtAntGrad"
		Me.txtAntGrad.Size = New System.Drawing.Size(120, 27)
		Me.txtAntGrad.TabIndex = 3
		'
		'lblAntGrad
		'
		Me.lblAntGrad.Location = New System.Drawing.Point(16, 109)
		Me.lblAntGrad.Name = "lblAntGrad"
		Me.lblAntGrad.Size = New System.Drawing.Size(140, 18)
		Me.lblAntGrad.TabIndex = 0
		Me.lblAntGrad.Text = "Akad. Grad"
		'
		'txtAntVorname
		'
		Me.txtAntVorname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtAntVorname.Location = New System.Drawing.Point(160, 72)
		Me.txtAntVorname.Name = "txtAntVorname"
		Me.txtAntVorname.Size = New System.Drawing.Size(236, 27)
		Me.txtAntVorname.TabIndex = 2
		'
		'lblAntVorname
		'
		Me.lblAntVorname.Location = New System.Drawing.Point(16, 75)
		Me.lblAntVorname.Name = "lblAntVorname"
		Me.lblAntVorname.Size = New System.Drawing.Size(140, 18)
		Me.lblAntVorname.TabIndex = 0
		Me.lblAntVorname.Text = "Vorname"
		'
		'txtAntName
		'
		Me.txtAntName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtAntName.Location = New System.Drawing.Point(160, 38)
		Me.txtAntName.Name = "txtAntName"
		Me.txtAntName.Size = New System.Drawing.Size(236, 27)
		Me.txtAntName.TabIndex = 1
		'
		'lblAntName
		'
		Me.lblAntName.Location = New System.Drawing.Point(16, 41)
		Me.lblAntName.Name = "lblAntName"
		Me.lblAntName.Size = New System.Drawing.Size(140, 18)
		Me.lblAntName.TabIndex = 0
		Me.lblAntName.Text = "Name"
		'
		'frGebuehrenrahmen
		'
		Me.frGebuehrenrahmen.BackColor = System.Drawing.Color.White
		Me.frGebuehrenrahmen.Controls.Add(Me.chkGrenzenAusblendenJa)
		Me.frGebuehrenrahmen.Controls.Add(Me.Label2)
		Me.frGebuehrenrahmen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frGebuehrenrahmen.Location = New System.Drawing.Point(16, 470)
		Me.frGebuehrenrahmen.Margin = New System.Windows.Forms.Padding(4)
		Me.frGebuehrenrahmen.Name = "frGebuehrenrahmen"
		Me.frGebuehrenrahmen.Padding = New System.Windows.Forms.Padding(0)
		Me.frGebuehrenrahmen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frGebuehrenrahmen.Size = New System.Drawing.Size(408, 64)
		Me.frGebuehrenrahmen.TabIndex = 39
		Me.frGebuehrenrahmen.TabStop = False
		Me.frGebuehrenrahmen.Text = "Gebührengrenzen in der Rechnung"
		'
		'chkGrenzenAusblendenJa
		'
		Me.chkGrenzenAusblendenJa.AutoSize = True
		Me.chkGrenzenAusblendenJa.Location = New System.Drawing.Point(296, 36)
		Me.chkGrenzenAusblendenJa.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.chkGrenzenAusblendenJa.Name = "chkGrenzenAusblendenJa"
		Me.chkGrenzenAusblendenJa.Size = New System.Drawing.Size(43, 24)
		Me.chkGrenzenAusblendenJa.TabIndex = 19
		Me.chkGrenzenAusblendenJa.Text = "ja"
		Me.chkGrenzenAusblendenJa.UseVisualStyleBackColor = True
		'
		'Label2
		'
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(16, 38)
		Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(260, 18)
		Me.Label2.TabIndex = 18
		Me.Label2.Text = "Grenzen ausblenden"
		'
		'cmdAbbrechen
		'
		Me.cmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdAbbrechen.Location = New System.Drawing.Point(748, 2)
		Me.cmdAbbrechen.Name = "cmdAbbrechen"
		Me.cmdAbbrechen.Size = New System.Drawing.Size(104, 34)
		Me.cmdAbbrechen.TabIndex = 42
		Me.cmdAbbrechen.Text = "&Abbrechen"
		'
		'cmdOK
		'
		Me.cmdOK.Hauptschaltflaeche = True
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.Location = New System.Drawing.Point(636, 2)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(104, 34)
		Me.cmdOK.TabIndex = 41
		Me.cmdOK.Text = "&OK"
		'
		'frRVGtabelle
		'
		Me.frRVGtabelle.BackColor = System.Drawing.Color.White
		Me.frRVGtabelle.Controls.Add(Me.rbTabelle2025)
		Me.frRVGtabelle.Controls.Add(Me.rbTabelle2021)
		Me.frRVGtabelle.Controls.Add(Me.rbNeueTabelle)
		Me.frRVGtabelle.Controls.Add(Me.rbAlteTabelle)
		Me.frRVGtabelle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frRVGtabelle.Location = New System.Drawing.Point(16, 614)
		Me.frRVGtabelle.Margin = New System.Windows.Forms.Padding(4)
		Me.frRVGtabelle.Name = "frRVGtabelle"
		Me.frRVGtabelle.Padding = New System.Windows.Forms.Padding(0)
		Me.frRVGtabelle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frRVGtabelle.Size = New System.Drawing.Size(408, 92)
		Me.frRVGtabelle.TabIndex = 38
		Me.frRVGtabelle.TabStop = False
		Me.frRVGtabelle.Text = "RVG-Version"
		'
		'rbTabelle2025
		'
		Me.rbTabelle2025.AutoSize = True
		Me.rbTabelle2025.Location = New System.Drawing.Point(210, 62)
		Me.rbTabelle2025.Margin = New System.Windows.Forms.Padding(4)
		Me.rbTabelle2025.Name = "rbTabelle2025"
		Me.rbTabelle2025.Size = New System.Drawing.Size(188, 22)
		Me.rbTabelle2025.TabIndex = 1
		Me.rbTabelle2025.TabStop = True
		Me.rbTabelle2025.Text = "Auftrag ab dem 01.06.2025"
		Me.rbTabelle2025.UseVisualStyleBackColor = True
		'
		'rbTabelle2021
		'
		Me.rbTabelle2021.AutoSize = True
		Me.rbTabelle2021.Location = New System.Drawing.Point(16, 62)
		Me.rbTabelle2021.Margin = New System.Windows.Forms.Padding(4)
		Me.rbTabelle2021.Name = "rbTabelle2021"
		Me.rbTabelle2021.Size = New System.Drawing.Size(188, 22)
		Me.rbTabelle2021.TabIndex = 1
		Me.rbTabelle2021.TabStop = True
		Me.rbTabelle2021.Text = "Auftrag ab dem 01.01.2021"
		Me.rbTabelle2021.UseVisualStyleBackColor = True
		'
		'rbNeueTabelle
		'
		Me.rbNeueTabelle.AutoSize = True
		Me.rbNeueTabelle.Location = New System.Drawing.Point(210, 34)
		Me.rbNeueTabelle.Margin = New System.Windows.Forms.Padding(4)
		Me.rbNeueTabelle.Name = "rbNeueTabelle"
		Me.rbNeueTabelle.Size = New System.Drawing.Size(188, 22)
		Me.rbNeueTabelle.TabIndex = 1
		Me.rbNeueTabelle.TabStop = True
		Me.rbNeueTabelle.Text = "Auftrag ab dem 01.08.2013"
		Me.rbNeueTabelle.UseVisualStyleBackColor = True
		'
		'rbAlteTabelle
		'
		Me.rbAlteTabelle.AutoSize = True
		Me.rbAlteTabelle.Location = New System.Drawing.Point(16, 34)
		Me.rbAlteTabelle.Margin = New System.Windows.Forms.Padding(4)
		Me.rbAlteTabelle.Name = "rbAlteTabelle"
		Me.rbAlteTabelle.Size = New System.Drawing.Size(188, 22)
		Me.rbAlteTabelle.TabIndex = 0
		Me.rbAlteTabelle.TabStop = True
		Me.rbAlteTabelle.Text = "Auftrag vor dem 01.08.2013"
		Me.rbAlteTabelle.UseVisualStyleBackColor = True
		'
		'frRechnungsausgabe
		'
		Me.frRechnungsausgabe.BackColor = System.Drawing.Color.White
		Me.frRechnungsausgabe.Controls.Add(Me.rbOpenOffice)
		Me.frRechnungsausgabe.Controls.Add(Me.rbWord)
		Me.frRechnungsausgabe.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frRechnungsausgabe.Location = New System.Drawing.Point(16, 542)
		Me.frRechnungsausgabe.Margin = New System.Windows.Forms.Padding(4)
		Me.frRechnungsausgabe.Name = "frRechnungsausgabe"
		Me.frRechnungsausgabe.Padding = New System.Windows.Forms.Padding(0)
		Me.frRechnungsausgabe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frRechnungsausgabe.Size = New System.Drawing.Size(408, 64)
		Me.frRechnungsausgabe.TabIndex = 37
		Me.frRechnungsausgabe.TabStop = False
		Me.frRechnungsausgabe.Text = "Rechnungsausgabe mit"
		'
		'rbOpenOffice
		'
		Me.rbOpenOffice.AutoSize = True
		Me.rbOpenOffice.Location = New System.Drawing.Point(160, 36)
		Me.rbOpenOffice.Margin = New System.Windows.Forms.Padding(4)
		Me.rbOpenOffice.Name = "rbOpenOffice"
		Me.rbOpenOffice.Size = New System.Drawing.Size(106, 24)
		Me.rbOpenOffice.TabIndex = 1
		Me.rbOpenOffice.TabStop = True
		Me.rbOpenOffice.Text = "LibreOffice"
		Me.rbOpenOffice.UseVisualStyleBackColor = True
		'
		'rbWord
		'
		Me.rbWord.AutoSize = True
		Me.rbWord.Location = New System.Drawing.Point(16, 36)
		Me.rbWord.Margin = New System.Windows.Forms.Padding(4)
		Me.rbWord.Name = "rbWord"
		Me.rbWord.Size = New System.Drawing.Size(91, 24)
		Me.rbWord.TabIndex = 0
		Me.rbWord.TabStop = True
		Me.rbWord.Text = "MS Word"
		Me.rbWord.UseVisualStyleBackColor = True
		'
		'frRechnung
		'
		Me.frRechnung.BackColor = System.Drawing.Color.White
		Me.frRechnung.Controls.Add(Me.chkMandat)
		Me.frRechnung.Controls.Add(Me.lblMandatsverwaltungvorhanden)
		Me.frRechnung.Controls.Add(Me.Label1)
		Me.frRechnung.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frRechnung.Location = New System.Drawing.Point(16, 128)
		Me.frRechnung.Margin = New System.Windows.Forms.Padding(4)
		Me.frRechnung.Name = "frRechnung"
		Me.frRechnung.Padding = New System.Windows.Forms.Padding(0)
		Me.frRechnung.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frRechnung.Size = New System.Drawing.Size(408, 118)
		Me.frRechnung.TabIndex = 36
		Me.frRechnung.TabStop = False
		Me.frRechnung.Text = "Rechnungen zum Mandat speichern"
		'
		'chkMandat
		'
		Me.chkMandat.Location = New System.Drawing.Point(16, 34)
		Me.chkMandat.Margin = New System.Windows.Forms.Padding(4)
		Me.chkMandat.Name = "chkMandat"
		Me.chkMandat.Size = New System.Drawing.Size(376, 22)
		Me.chkMandat.TabIndex = 33
		Me.chkMandat.Text = "Rechnung beim Mandat speichern (Mandatsverwaltung)"
		Me.chkMandat.UseVisualStyleBackColor = True
		'
		'lblMandatsverwaltungvorhanden
		'
		Me.lblMandatsverwaltungvorhanden.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblMandatsverwaltungvorhanden.ForeColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
		Me.lblMandatsverwaltungvorhanden.Location = New System.Drawing.Point(34, 57)
		Me.lblMandatsverwaltungvorhanden.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblMandatsverwaltungvorhanden.Name = "lblMandatsverwaltungvorhanden"
		Me.lblMandatsverwaltungvorhanden.Size = New System.Drawing.Size(358, 18)
		Me.lblMandatsverwaltungvorhanden.TabIndex = 32
		'
		'Label1
		'
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
		Me.Label1.Location = New System.Drawing.Point(16, 78)
		Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(376, 34)
		Me.Label1.TabIndex = 31
		Me.Label1.Text = "Voraussetzung ist das Modul 'Mandatsverwaltung'."
		'
		'frStundenhonorar
		'
		Me.frStundenhonorar.BackColor = System.Drawing.Color.White
		Me.frStundenhonorar.Controls.Add(Me.txtStundensatz)
		Me.frStundenhonorar.Controls.Add(Me.lblStundensatz)
		Me.frStundenhonorar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frStundenhonorar.Location = New System.Drawing.Point(16, 398)
		Me.frStundenhonorar.Margin = New System.Windows.Forms.Padding(4)
		Me.frStundenhonorar.Name = "frStundenhonorar"
		Me.frStundenhonorar.Padding = New System.Windows.Forms.Padding(0)
		Me.frStundenhonorar.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frStundenhonorar.Size = New System.Drawing.Size(408, 64)
		Me.frStundenhonorar.TabIndex = 35
		Me.frStundenhonorar.TabStop = False
		Me.frStundenhonorar.Text = "Zeitvergütung"
		'
		'txtStundensatz
		'
		Me.txtStundensatz.AcceptsReturn = True
		Me.txtStundensatz.BackColor = System.Drawing.SystemColors.Window
		Me.txtStundensatz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtStundensatz.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStundensatz.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStundensatz.Location = New System.Drawing.Point(296, 34)
		Me.txtStundensatz.Margin = New System.Windows.Forms.Padding(4)
		Me.txtStundensatz.MaxLength = 0
		Me.txtStundensatz.Name = "txtStundensatz"
		Me.txtStundensatz.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStundensatz.Size = New System.Drawing.Size(96, 27)
		Me.txtStundensatz.TabIndex = 19
		Me.txtStundensatz.Text = "0"
		Me.txtStundensatz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lblStundensatz
		'
		Me.lblStundensatz.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStundensatz.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStundensatz.Location = New System.Drawing.Point(16, 38)
		Me.lblStundensatz.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblStundensatz.Name = "lblStundensatz"
		Me.lblStundensatz.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStundensatz.Size = New System.Drawing.Size(260, 18)
		Me.lblStundensatz.TabIndex = 18
		Me.lblStundensatz.Text = "Standardstundensatz in € je Stunde"
		'
		'frSchrittweite
		'
		Me.frSchrittweite.BackColor = System.Drawing.Color.White
		Me.frSchrittweite.Controls.Add(Me.txtSchrittweite)
		Me.frSchrittweite.Controls.Add(Me.lblSchrittweite)
		Me.frSchrittweite.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frSchrittweite.Location = New System.Drawing.Point(16, 326)
		Me.frSchrittweite.Margin = New System.Windows.Forms.Padding(4)
		Me.frSchrittweite.Name = "frSchrittweite"
		Me.frSchrittweite.Padding = New System.Windows.Forms.Padding(0)
		Me.frSchrittweite.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frSchrittweite.Size = New System.Drawing.Size(408, 64)
		Me.frSchrittweite.TabIndex = 34
		Me.frSchrittweite.TabStop = False
		Me.frSchrittweite.Text = "Schrittweite Gebührenerhöhung"
		'
		'txtSchrittweite
		'
		Me.txtSchrittweite.AcceptsReturn = True
		Me.txtSchrittweite.BackColor = System.Drawing.SystemColors.Window
		Me.txtSchrittweite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtSchrittweite.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSchrittweite.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSchrittweite.Location = New System.Drawing.Point(296, 34)
		Me.txtSchrittweite.Margin = New System.Windows.Forms.Padding(4)
		Me.txtSchrittweite.MaxLength = 0
		Me.txtSchrittweite.Name = "txtSchrittweite"
		Me.txtSchrittweite.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSchrittweite.Size = New System.Drawing.Size(96, 27)
		Me.txtSchrittweite.TabIndex = 17
		Me.txtSchrittweite.Text = "0"
		Me.txtSchrittweite.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lblSchrittweite
		'
		Me.lblSchrittweite.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSchrittweite.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSchrittweite.Location = New System.Drawing.Point(16, 38)
		Me.lblSchrittweite.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblSchrittweite.Name = "lblSchrittweite"
		Me.lblSchrittweite.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSchrittweite.Size = New System.Drawing.Size(260, 18)
		Me.lblSchrittweite.TabIndex = 16
		Me.lblSchrittweite.Text = "Schrittweite je Erhöhung in €"
		'
		'frMWSt
		'
		Me.frMWSt.BackColor = System.Drawing.Color.White
		Me.frMWSt.Controls.Add(Me.cboUmsatzsteuer)
		Me.frMWSt.Controls.Add(Me.lblUmsatzsteuersatz)
		Me.frMWSt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frMWSt.Location = New System.Drawing.Point(16, 254)
		Me.frMWSt.Margin = New System.Windows.Forms.Padding(4)
		Me.frMWSt.Name = "frMWSt"
		Me.frMWSt.Padding = New System.Windows.Forms.Padding(0)
		Me.frMWSt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frMWSt.Size = New System.Drawing.Size(408, 64)
		Me.frMWSt.TabIndex = 33
		Me.frMWSt.TabStop = False
		Me.frMWSt.Text = "Umsatzsteuer – Vorgabe für neue Rechnungen"
		'
		'cboUmsatzsteuer
		'
		Me.cboUmsatzsteuer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboUmsatzsteuer.Items.AddRange(New Object() {"19 %", "16 % (01.07.–31.12.2020)", "0 % – Kleinunternehmer (§ 19 UStG)", "0 % – Ausland: EU-Unternehmer, Drittland (§ 3a UStG)"})
		Me.cboUmsatzsteuer.Location = New System.Drawing.Point(60, 33)
		Me.cboUmsatzsteuer.Margin = New System.Windows.Forms.Padding(4)
		Me.cboUmsatzsteuer.Name = "cboUmsatzsteuer"
		Me.cboUmsatzsteuer.Size = New System.Drawing.Size(332, 23)
		Me.cboUmsatzsteuer.TabIndex = 15
		'
		'lblUmsatzsteuersatz
		'
		Me.lblUmsatzsteuersatz.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUmsatzsteuersatz.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUmsatzsteuersatz.Location = New System.Drawing.Point(16, 38)
		Me.lblUmsatzsteuersatz.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblUmsatzsteuersatz.Name = "lblUmsatzsteuersatz"
		Me.lblUmsatzsteuersatz.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUmsatzsteuersatz.Size = New System.Drawing.Size(40, 18)
		Me.lblUmsatzsteuersatz.TabIndex = 14
		Me.lblUmsatzsteuersatz.Text = "Satz"
		'
		'frRechnungsnumme
		'
		Me.frRechnungsnumme.BackColor = System.Drawing.Color.White
		Me.frRechnungsnumme.Controls.Add(Me.txtVortext)
		Me.frRechnungsnumme.Controls.Add(Me.txtLfdNr)
		Me.frRechnungsnumme.Controls.Add(Me.txtNachtext)
		Me.frRechnungsnumme.Controls.Add(Me.lblAnfangstext)
		Me.frRechnungsnumme.Controls.Add(Me.lblLfdNr)
		Me.frRechnungsnumme.Controls.Add(Me.lblNachtext)
		Me.frRechnungsnumme.Controls.Add(Me.lblNullstellen)
		Me.frRechnungsnumme.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frRechnungsnumme.Location = New System.Drawing.Point(16, 16)
		Me.frRechnungsnumme.Margin = New System.Windows.Forms.Padding(4)
		Me.frRechnungsnumme.Name = "frRechnungsnumme"
		Me.frRechnungsnumme.Padding = New System.Windows.Forms.Padding(0)
		Me.frRechnungsnumme.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frRechnungsnumme.Size = New System.Drawing.Size(408, 104)
		Me.frRechnungsnumme.TabIndex = 32
		Me.frRechnungsnumme.TabStop = False
		Me.frRechnungsnumme.Text = "Automatische Rechnungsnummer"
		'
		'txtVortext
		'
		Me.txtVortext.AcceptsReturn = True
		Me.txtVortext.BackColor = System.Drawing.SystemColors.Window
		Me.txtVortext.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtVortext.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtVortext.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtVortext.Location = New System.Drawing.Point(16, 56)
		Me.txtVortext.Margin = New System.Windows.Forms.Padding(4)
		Me.txtVortext.MaxLength = 0
		Me.txtVortext.Name = "txtVortext"
		Me.txtVortext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtVortext.Size = New System.Drawing.Size(112, 27)
		Me.txtVortext.TabIndex = 1
		Me.txtVortext.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txtLfdNr
		'
		Me.txtLfdNr.AcceptsReturn = True
		Me.txtLfdNr.BackColor = System.Drawing.SystemColors.Window
		Me.txtLfdNr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtLfdNr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLfdNr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLfdNr.Location = New System.Drawing.Point(140, 56)
		Me.txtLfdNr.Margin = New System.Windows.Forms.Padding(4)
		Me.txtLfdNr.MaxLength = 0
		Me.txtLfdNr.Name = "txtLfdNr"
		Me.txtLfdNr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLfdNr.Size = New System.Drawing.Size(112, 27)
		Me.txtLfdNr.TabIndex = 3
		Me.txtLfdNr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txtNachtext
		'
		Me.txtNachtext.AcceptsReturn = True
		Me.txtNachtext.BackColor = System.Drawing.SystemColors.Window
		Me.txtNachtext.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtNachtext.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNachtext.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNachtext.Location = New System.Drawing.Point(264, 56)
		Me.txtNachtext.Margin = New System.Windows.Forms.Padding(4)
		Me.txtNachtext.MaxLength = 0
		Me.txtNachtext.Name = "txtNachtext"
		Me.txtNachtext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNachtext.Size = New System.Drawing.Size(112, 27)
		Me.txtNachtext.TabIndex = 5
		Me.txtNachtext.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'lblAnfangstext
		'
		Me.lblAnfangstext.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAnfangstext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAnfangstext.Location = New System.Drawing.Point(16, 36)
		Me.lblAnfangstext.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblAnfangstext.Name = "lblAnfangstext"
		Me.lblAnfangstext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAnfangstext.Size = New System.Drawing.Size(112, 18)
		Me.lblAnfangstext.TabIndex = 0
		Me.lblAnfangstext.Text = "Vor-Text"
		'
		'lblLfdNr
		'
		Me.lblLfdNr.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLfdNr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLfdNr.Location = New System.Drawing.Point(140, 36)
		Me.lblLfdNr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblLfdNr.Name = "lblLfdNr"
		Me.lblLfdNr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLfdNr.Size = New System.Drawing.Size(112, 18)
		Me.lblLfdNr.TabIndex = 2
		Me.lblLfdNr.Text = "Nächste Nr."
		'
		'lblNachtext
		'
		Me.lblNachtext.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNachtext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNachtext.Location = New System.Drawing.Point(264, 36)
		Me.lblNachtext.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblNachtext.Name = "lblNachtext"
		Me.lblNachtext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNachtext.Size = New System.Drawing.Size(112, 18)
		Me.lblNachtext.TabIndex = 4
		Me.lblNachtext.Text = "Nach-Text"
		'
		'lblNullstellen
		'
		Me.lblNullstellen.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNullstellen.Font = New System.Drawing.Font("Segoe UI", 8.0!)
		Me.lblNullstellen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
		Me.lblNullstellen.Location = New System.Drawing.Point(140, 81)
		Me.lblNullstellen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblNullstellen.Name = "lblNullstellen"
		Me.lblNullstellen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNullstellen.Size = New System.Drawing.Size(130, 16)
		Me.lblNullstellen.TabIndex = 25
		Me.lblNullstellen.Text = "ohne führende Nullen"
		'
		'frmEinstellungen
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(868, 772)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.pnlKnoepfe)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmEinstellungen"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "QuanoBex RVG premium: Einstellungen"
		Me.Panel1.ResumeLayout(False)
		Me.pnlKnoepfe.ResumeLayout(False)
		Me.frERechnung.ResumeLayout(False)
		Me.frERechnung.PerformLayout()
		Me.frAntragsteller.ResumeLayout(False)
		Me.frAntragsteller.PerformLayout()
		Me.frGebuehrenrahmen.ResumeLayout(False)
		Me.frGebuehrenrahmen.PerformLayout()
		Me.frRVGtabelle.ResumeLayout(False)
		Me.frRechnungsausgabe.ResumeLayout(False)
		Me.frRechnungsausgabe.PerformLayout()
		Me.frRechnung.ResumeLayout(False)
		Me.frStundenhonorar.ResumeLayout(False)
		Me.frStundenhonorar.PerformLayout()
		Me.frSchrittweite.ResumeLayout(False)
		Me.frSchrittweite.PerformLayout()
		Me.frMWSt.ResumeLayout(False)
		Me.frMWSt.PerformLayout()
		Me.frRechnungsnumme.ResumeLayout(False)
		Me.frRechnungsnumme.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
