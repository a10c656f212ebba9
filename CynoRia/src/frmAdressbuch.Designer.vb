<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdressbuch
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.frListe = New LawRahmen()
        Me.txtSuche = New System.Windows.Forms.TextBox()
        Me.lvAdressen = New System.Windows.Forms.ListView()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colOrt = New System.Windows.Forms.ColumnHeader()
        Me.lblAnzahl = New System.Windows.Forms.Label()
        Me.cmdNeu = New LawSchaltflaeche()
        Me.cmdImport = New LawSchaltflaeche()
        Me.frAdresse = New LawRahmen()
        Me.lblRolle = New System.Windows.Forms.Label()
        Me.cboRolle = New System.Windows.Forms.ComboBox()
        Me.lblAnrede = New System.Windows.Forms.Label()
        Me.cboAnrede = New System.Windows.Forms.ComboBox()
        Me.lblTitel = New System.Windows.Forms.Label()
        Me.txtTitel = New System.Windows.Forms.TextBox()
        Me.lblVorname = New System.Windows.Forms.Label()
        Me.txtVorname = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblZusatz = New System.Windows.Forms.Label()
        Me.txtZusatz = New System.Windows.Forms.TextBox()
        Me.lblStrasse = New System.Windows.Forms.Label()
        Me.txtStrasse = New System.Windows.Forms.TextBox()
        Me.lblPLZOrt = New System.Windows.Forms.Label()
        Me.txtPLZ = New System.Windows.Forms.TextBox()
        Me.txtOrt = New System.Windows.Forms.TextBox()
        Me.lblBriefanrede = New System.Windows.Forms.Label()
        Me.txtBriefanrede = New System.Windows.Forms.TextBox()
        Me.chkBriefanrede = New System.Windows.Forms.CheckBox()
        Me.frKontakt = New LawRahmen()
        Me.lblTelefon = New System.Windows.Forms.Label()
        Me.txtTelefon = New System.Windows.Forms.TextBox()
        Me.lblMobil = New System.Windows.Forms.Label()
        Me.txtMobil = New System.Windows.Forms.TextBox()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.lblEMail = New System.Windows.Forms.Label()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.lblInternet = New System.Windows.Forms.Label()
        Me.txtInternet = New System.Windows.Forms.TextBox()
        Me.lblIBAN = New System.Windows.Forms.Label()
        Me.txtIBAN = New System.Windows.Forms.TextBox()
        Me.lblBIC = New System.Windows.Forms.Label()
        Me.txtBIC = New System.Windows.Forms.TextBox()
        Me.lblBank = New System.Windows.Forms.Label()
        Me.txtBank = New System.Windows.Forms.TextBox()
        Me.lblNotiz = New System.Windows.Forms.Label()
        Me.txtNotiz = New System.Windows.Forms.TextBox()
        Me.cmdLoeschen = New LawSchaltflaeche()
        Me.cmdSpeichern = New LawSchaltflaeche()
        Me.cmdSchliessen = New LawSchaltflaeche()
        Me.cmdUebernehmen = New LawSchaltflaeche()
        Me.frListe.SuspendLayout()
        Me.frAdresse.SuspendLayout()
        Me.frKontakt.SuspendLayout()
        Me.SuspendLayout()
        '
        'frListe
        '
        Me.frListe.Controls.Add(Me.txtSuche)
        Me.frListe.Controls.Add(Me.lvAdressen)
        Me.frListe.Controls.Add(Me.lblAnzahl)
        Me.frListe.Controls.Add(Me.cmdNeu)
        Me.frListe.Controls.Add(Me.cmdImport)
        Me.frListe.Location = New System.Drawing.Point(16, 16)
        Me.frListe.Name = "frListe"
        Me.frListe.Size = New System.Drawing.Size(316, 548)
        Me.frListe.TabIndex = 0
        Me.frListe.TabStop = False
        Me.frListe.Text = "Adressen"
        '
        'txtSuche
        '
        Me.txtSuche.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSuche.Location = New System.Drawing.Point(16, 38)
        Me.txtSuche.Name = "txtSuche"
        Me.txtSuche.Size = New System.Drawing.Size(284, 23)
        Me.txtSuche.TabIndex = 0
        '
        'lvAdressen
        '
        Me.lvAdressen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvAdressen.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colOrt})
        Me.lvAdressen.FullRowSelect = True
        Me.lvAdressen.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvAdressen.HideSelection = False
        Me.lvAdressen.Location = New System.Drawing.Point(16, 70)
        Me.lvAdressen.MultiSelect = False
        Me.lvAdressen.Name = "lvAdressen"
        Me.lvAdressen.Size = New System.Drawing.Size(284, 392)
        Me.lvAdressen.TabIndex = 1
        Me.lvAdressen.UseCompatibleStateImageBehavior = False
        Me.lvAdressen.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 170
        '
        'colOrt
        '
        Me.colOrt.Text = "Ort"
        Me.colOrt.Width = 92
        '
        'lblAnzahl
        '
        Me.lblAnzahl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblAnzahl.Location = New System.Drawing.Point(16, 466)
        Me.lblAnzahl.Name = "lblAnzahl"
        Me.lblAnzahl.Size = New System.Drawing.Size(284, 22)
        Me.lblAnzahl.TabIndex = 2
        '
        'cmdNeu
        '
        Me.cmdNeu.Location = New System.Drawing.Point(16, 498)
        Me.cmdNeu.Name = "cmdNeu"
        Me.cmdNeu.Size = New System.Drawing.Size(136, 32)
        Me.cmdNeu.TabIndex = 3
        Me.cmdNeu.Text = "&Neue Adresse"
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(164, 498)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(136, 32)
        Me.cmdImport.TabIndex = 4
        Me.cmdImport.Text = "&Importieren ..."
        '
        'frAdresse
        '
        Me.frAdresse.Controls.Add(Me.lblRolle)
        Me.frAdresse.Controls.Add(Me.cboRolle)
        Me.frAdresse.Controls.Add(Me.lblAnrede)
        Me.frAdresse.Controls.Add(Me.cboAnrede)
        Me.frAdresse.Controls.Add(Me.lblTitel)
        Me.frAdresse.Controls.Add(Me.txtTitel)
        Me.frAdresse.Controls.Add(Me.lblVorname)
        Me.frAdresse.Controls.Add(Me.txtVorname)
        Me.frAdresse.Controls.Add(Me.lblName)
        Me.frAdresse.Controls.Add(Me.txtName)
        Me.frAdresse.Controls.Add(Me.lblZusatz)
        Me.frAdresse.Controls.Add(Me.txtZusatz)
        Me.frAdresse.Controls.Add(Me.lblStrasse)
        Me.frAdresse.Controls.Add(Me.txtStrasse)
        Me.frAdresse.Controls.Add(Me.lblPLZOrt)
        Me.frAdresse.Controls.Add(Me.txtPLZ)
        Me.frAdresse.Controls.Add(Me.txtOrt)
        Me.frAdresse.Controls.Add(Me.lblBriefanrede)
        Me.frAdresse.Controls.Add(Me.txtBriefanrede)
        Me.frAdresse.Controls.Add(Me.chkBriefanrede)
        Me.frAdresse.Location = New System.Drawing.Point(344, 16)
        Me.frAdresse.Name = "frAdresse"
        Me.frAdresse.Size = New System.Drawing.Size(540, 300)
        Me.frAdresse.TabIndex = 1
        Me.frAdresse.TabStop = False
        Me.frAdresse.Text = "Adresse"
        '
        'lblRolle
        '
        Me.lblRolle.AutoSize = True
        Me.lblRolle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblRolle.Location = New System.Drawing.Point(16, 41)
        Me.lblRolle.Name = "lblRolle"
        Me.lblRolle.TabIndex = 0
        Me.lblRolle.Text = "Rolle"
        '
        'cboRolle
        '
        Me.cboRolle.Items.AddRange(New Object() {"Mandant", "Gegner", "Gericht", "Behörde", "Versicherung", "Rechtsanwalt", "Sonstige"})
        Me.cboRolle.Location = New System.Drawing.Point(120, 37)
        Me.cboRolle.Name = "cboRolle"
        Me.cboRolle.Size = New System.Drawing.Size(160, 23)
        Me.cboRolle.TabIndex = 1
        '
        'lblAnrede
        '
        Me.lblAnrede.AutoSize = True
        Me.lblAnrede.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblAnrede.Location = New System.Drawing.Point(16, 73)
        Me.lblAnrede.Name = "lblAnrede"
        Me.lblAnrede.TabIndex = 2
        Me.lblAnrede.Text = "&Anrede"
        '
        'cboAnrede
        '
        Me.cboAnrede.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnrede.Items.AddRange(New Object() {"Herr", "Frau", "Firma"})
        Me.cboAnrede.Location = New System.Drawing.Point(120, 69)
        Me.cboAnrede.Name = "cboAnrede"
        Me.cboAnrede.Size = New System.Drawing.Size(120, 23)
        Me.cboAnrede.TabIndex = 3
        '
        'lblTitel
        '
        Me.lblTitel.AutoSize = True
        Me.lblTitel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblTitel.Location = New System.Drawing.Point(256, 73)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.TabIndex = 4
        Me.lblTitel.Text = "Titel"
        '
        'txtTitel
        '
        Me.txtTitel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTitel.Location = New System.Drawing.Point(296, 69)
        Me.txtTitel.Name = "txtTitel"
        Me.txtTitel.Size = New System.Drawing.Size(228, 23)
        Me.txtTitel.TabIndex = 5
        '
        'lblVorname
        '
        Me.lblVorname.AutoSize = True
        Me.lblVorname.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblVorname.Location = New System.Drawing.Point(16, 137)
        Me.lblVorname.Name = "lblVorname"
        Me.lblVorname.TabIndex = 8
        Me.lblVorname.Text = "Vorname"
        '
        'txtVorname
        '
        Me.txtVorname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorname.Location = New System.Drawing.Point(120, 133)
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New System.Drawing.Size(404, 23)
        Me.txtVorname.TabIndex = 9
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblName.Location = New System.Drawing.Point(16, 105)
        Me.lblName.Name = "lblName"
        Me.lblName.TabIndex = 6
        Me.lblName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.Location = New System.Drawing.Point(120, 101)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(404, 23)
        Me.txtName.TabIndex = 7
        '
        'lblZusatz
        '
        Me.lblZusatz.AutoSize = True
        Me.lblZusatz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblZusatz.Location = New System.Drawing.Point(16, 169)
        Me.lblZusatz.Name = "lblZusatz"
        Me.lblZusatz.TabIndex = 10
        Me.lblZusatz.Text = "Zusatz"
        '
        'txtZusatz
        '
        Me.txtZusatz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZusatz.Location = New System.Drawing.Point(120, 165)
        Me.txtZusatz.Name = "txtZusatz"
        Me.txtZusatz.Size = New System.Drawing.Size(404, 23)
        Me.txtZusatz.TabIndex = 11
        '
        'lblStrasse
        '
        Me.lblStrasse.AutoSize = True
        Me.lblStrasse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblStrasse.Location = New System.Drawing.Point(16, 201)
        Me.lblStrasse.Name = "lblStrasse"
        Me.lblStrasse.TabIndex = 12
        Me.lblStrasse.Text = "Straße"
        '
        'txtStrasse
        '
        Me.txtStrasse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtStrasse.Location = New System.Drawing.Point(120, 197)
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(404, 23)
        Me.txtStrasse.TabIndex = 13
        '
        'lblPLZOrt
        '
        Me.lblPLZOrt.AutoSize = True
        Me.lblPLZOrt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblPLZOrt.Location = New System.Drawing.Point(16, 233)
        Me.lblPLZOrt.Name = "lblPLZOrt"
        Me.lblPLZOrt.TabIndex = 14
        Me.lblPLZOrt.Text = "PLZ / Ort"
        '
        'txtPLZ
        '
        Me.txtPLZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPLZ.Location = New System.Drawing.Point(120, 229)
        Me.txtPLZ.Name = "txtPLZ"
        Me.txtPLZ.Size = New System.Drawing.Size(80, 23)
        Me.txtPLZ.TabIndex = 15
        '
        'txtOrt
        '
        Me.txtOrt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOrt.Location = New System.Drawing.Point(208, 229)
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(316, 23)
        Me.txtOrt.TabIndex = 16
        '
        'lblBriefanrede
        '
        Me.lblBriefanrede.AutoSize = True
        Me.lblBriefanrede.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblBriefanrede.Location = New System.Drawing.Point(16, 265)
        Me.lblBriefanrede.Name = "lblBriefanrede"
        Me.lblBriefanrede.TabIndex = 17
        Me.lblBriefanrede.Text = "Briefanrede"
        '
        'txtBriefanrede
        '
        Me.txtBriefanrede.BackColor = System.Drawing.Color.White
        Me.txtBriefanrede.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBriefanrede.Location = New System.Drawing.Point(120, 261)
        Me.txtBriefanrede.Name = "txtBriefanrede"
        Me.txtBriefanrede.ReadOnly = True
        Me.txtBriefanrede.Size = New System.Drawing.Size(316, 23)
        Me.txtBriefanrede.TabIndex = 18
        '
        'chkBriefanrede
        '
        Me.chkBriefanrede.AutoSize = True
        Me.chkBriefanrede.Location = New System.Drawing.Point(446, 263)
        Me.chkBriefanrede.Name = "chkBriefanrede"
        Me.chkBriefanrede.TabIndex = 19
        Me.chkBriefanrede.Text = "ändern"
        '
        'frKontakt
        '
        Me.frKontakt.Controls.Add(Me.lblTelefon)
        Me.frKontakt.Controls.Add(Me.txtTelefon)
        Me.frKontakt.Controls.Add(Me.lblMobil)
        Me.frKontakt.Controls.Add(Me.txtMobil)
        Me.frKontakt.Controls.Add(Me.lblFax)
        Me.frKontakt.Controls.Add(Me.txtFax)
        Me.frKontakt.Controls.Add(Me.lblEMail)
        Me.frKontakt.Controls.Add(Me.txtEMail)
        Me.frKontakt.Controls.Add(Me.lblInternet)
        Me.frKontakt.Controls.Add(Me.txtInternet)
        Me.frKontakt.Controls.Add(Me.lblIBAN)
        Me.frKontakt.Controls.Add(Me.txtIBAN)
        Me.frKontakt.Controls.Add(Me.lblBIC)
        Me.frKontakt.Controls.Add(Me.txtBIC)
        Me.frKontakt.Controls.Add(Me.lblBank)
        Me.frKontakt.Controls.Add(Me.txtBank)
        Me.frKontakt.Controls.Add(Me.lblNotiz)
        Me.frKontakt.Controls.Add(Me.txtNotiz)
        Me.frKontakt.Location = New System.Drawing.Point(344, 328)
        Me.frKontakt.Name = "frKontakt"
        Me.frKontakt.Size = New System.Drawing.Size(540, 236)
        Me.frKontakt.TabIndex = 2
        Me.frKontakt.TabStop = False
        Me.frKontakt.Text = "Kontakt und Bankverbindung"
        '
        'lblTelefon
        '
        Me.lblTelefon.AutoSize = True
        Me.lblTelefon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblTelefon.Location = New System.Drawing.Point(16, 41)
        Me.lblTelefon.Name = "lblTelefon"
        Me.lblTelefon.TabIndex = 0
        Me.lblTelefon.Text = "Telefon"
        '
        'txtTelefon
        '
        Me.txtTelefon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTelefon.Location = New System.Drawing.Point(120, 37)
        Me.txtTelefon.Name = "txtTelefon"
        Me.txtTelefon.Size = New System.Drawing.Size(150, 23)
        Me.txtTelefon.TabIndex = 1
        '
        'lblMobil
        '
        Me.lblMobil.AutoSize = True
        Me.lblMobil.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblMobil.Location = New System.Drawing.Point(284, 41)
        Me.lblMobil.Name = "lblMobil"
        Me.lblMobil.TabIndex = 2
        Me.lblMobil.Text = "Mobil"
        '
        'txtMobil
        '
        Me.txtMobil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMobil.Location = New System.Drawing.Point(340, 37)
        Me.txtMobil.Name = "txtMobil"
        Me.txtMobil.Size = New System.Drawing.Size(184, 23)
        Me.txtMobil.TabIndex = 3
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblFax.Location = New System.Drawing.Point(16, 73)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.TabIndex = 4
        Me.lblFax.Text = "Fax"
        '
        'txtFax
        '
        Me.txtFax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFax.Location = New System.Drawing.Point(120, 69)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(150, 23)
        Me.txtFax.TabIndex = 5
        '
        'lblEMail
        '
        Me.lblEMail.AutoSize = True
        Me.lblEMail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblEMail.Location = New System.Drawing.Point(284, 73)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.TabIndex = 6
        Me.lblEMail.Text = "E-Mail"
        '
        'txtEMail
        '
        Me.txtEMail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEMail.Location = New System.Drawing.Point(340, 69)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(184, 23)
        Me.txtEMail.TabIndex = 7
        '
        'lblInternet
        '
        Me.lblInternet.AutoSize = True
        Me.lblInternet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblInternet.Location = New System.Drawing.Point(16, 105)
        Me.lblInternet.Name = "lblInternet"
        Me.lblInternet.TabIndex = 8
        Me.lblInternet.Text = "Internet"
        '
        'txtInternet
        '
        Me.txtInternet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInternet.Location = New System.Drawing.Point(120, 101)
        Me.txtInternet.Name = "txtInternet"
        Me.txtInternet.Size = New System.Drawing.Size(404, 23)
        Me.txtInternet.TabIndex = 9
        '
        'lblIBAN
        '
        Me.lblIBAN.AutoSize = True
        Me.lblIBAN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblIBAN.Location = New System.Drawing.Point(16, 137)
        Me.lblIBAN.Name = "lblIBAN"
        Me.lblIBAN.TabIndex = 10
        Me.lblIBAN.Text = "IBAN"
        '
        'txtIBAN
        '
        Me.txtIBAN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIBAN.Location = New System.Drawing.Point(120, 133)
        Me.txtIBAN.Name = "txtIBAN"
        Me.txtIBAN.Size = New System.Drawing.Size(240, 23)
        Me.txtIBAN.TabIndex = 11
        '
        'lblBIC
        '
        Me.lblBIC.AutoSize = True
        Me.lblBIC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblBIC.Location = New System.Drawing.Point(372, 137)
        Me.lblBIC.Name = "lblBIC"
        Me.lblBIC.TabIndex = 12
        Me.lblBIC.Text = "BIC"
        '
        'txtBIC
        '
        Me.txtBIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBIC.Location = New System.Drawing.Point(404, 133)
        Me.txtBIC.Name = "txtBIC"
        Me.txtBIC.Size = New System.Drawing.Size(120, 23)
        Me.txtBIC.TabIndex = 13
        '
        'lblBank
        '
        Me.lblBank.AutoSize = True
        Me.lblBank.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblBank.Location = New System.Drawing.Point(16, 169)
        Me.lblBank.Name = "lblBank"
        Me.lblBank.TabIndex = 14
        Me.lblBank.Text = "Bank"
        '
        'txtBank
        '
        Me.txtBank.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBank.Location = New System.Drawing.Point(120, 165)
        Me.txtBank.Name = "txtBank"
        Me.txtBank.Size = New System.Drawing.Size(404, 23)
        Me.txtBank.TabIndex = 15
        '
        'lblNotiz
        '
        Me.lblNotiz.AutoSize = True
        Me.lblNotiz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblNotiz.Location = New System.Drawing.Point(16, 201)
        Me.lblNotiz.Name = "lblNotiz"
        Me.lblNotiz.TabIndex = 16
        Me.lblNotiz.Text = "Notiz"
        '
        'txtNotiz
        '
        Me.txtNotiz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNotiz.Location = New System.Drawing.Point(120, 197)
        Me.txtNotiz.Name = "txtNotiz"
        Me.txtNotiz.Size = New System.Drawing.Size(404, 23)
        Me.txtNotiz.TabIndex = 17
        '
        'cmdLoeschen
        '
        Me.cmdLoeschen.Location = New System.Drawing.Point(344, 580)
        Me.cmdLoeschen.Name = "cmdLoeschen"
        Me.cmdLoeschen.Size = New System.Drawing.Size(116, 32)
        Me.cmdLoeschen.TabIndex = 5
        Me.cmdLoeschen.Text = "&Löschen"
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Location = New System.Drawing.Point(472, 580)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(116, 32)
        Me.cmdSpeichern.TabIndex = 3
        Me.cmdSpeichern.Text = "&Speichern"
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdSchliessen.Location = New System.Drawing.Point(620, 580)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(116, 32)
        Me.cmdSchliessen.TabIndex = 6
        Me.cmdSchliessen.Text = "S&chließen"
        '
        'cmdUebernehmen
        '
        Me.cmdUebernehmen.Hauptschaltflaeche = True
        Me.cmdUebernehmen.Location = New System.Drawing.Point(748, 580)
        Me.cmdUebernehmen.Name = "cmdUebernehmen"
        Me.cmdUebernehmen.Size = New System.Drawing.Size(136, 32)
        Me.cmdUebernehmen.TabIndex = 4
        Me.cmdUebernehmen.Text = "&Übernehmen"
        '
        'frmAdressbuch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.CancelButton = Me.cmdSchliessen
        Me.ClientSize = New System.Drawing.Size(900, 628)
        Me.Controls.Add(Me.frListe)
        Me.Controls.Add(Me.frAdresse)
        Me.Controls.Add(Me.frKontakt)
        Me.Controls.Add(Me.cmdLoeschen)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.cmdUebernehmen)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdressbuch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QuanoBex RVG premium: Adressbuch"
        Me.frListe.ResumeLayout(False)
        Me.frListe.PerformLayout()
        Me.frAdresse.ResumeLayout(False)
        Me.frAdresse.PerformLayout()
        Me.frKontakt.ResumeLayout(False)
        Me.frKontakt.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents frListe As LawRahmen
    Friend WithEvents txtSuche As System.Windows.Forms.TextBox
    Friend WithEvents lvAdressen As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOrt As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblAnzahl As System.Windows.Forms.Label
    Friend WithEvents cmdNeu As LawSchaltflaeche
    Friend WithEvents cmdImport As LawSchaltflaeche
    Friend WithEvents frAdresse As LawRahmen
    Friend WithEvents lblRolle As System.Windows.Forms.Label
    Friend WithEvents cboRolle As System.Windows.Forms.ComboBox
    Friend WithEvents lblAnrede As System.Windows.Forms.Label
    Friend WithEvents cboAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents lblTitel As System.Windows.Forms.Label
    Friend WithEvents txtTitel As System.Windows.Forms.TextBox
    Friend WithEvents lblVorname As System.Windows.Forms.Label
    Friend WithEvents txtVorname As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblZusatz As System.Windows.Forms.Label
    Friend WithEvents txtZusatz As System.Windows.Forms.TextBox
    Friend WithEvents lblStrasse As System.Windows.Forms.Label
    Friend WithEvents txtStrasse As System.Windows.Forms.TextBox
    Friend WithEvents lblPLZOrt As System.Windows.Forms.Label
    Friend WithEvents txtPLZ As System.Windows.Forms.TextBox
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents lblBriefanrede As System.Windows.Forms.Label
    Friend WithEvents txtBriefanrede As System.Windows.Forms.TextBox
    Friend WithEvents chkBriefanrede As System.Windows.Forms.CheckBox
    Friend WithEvents frKontakt As LawRahmen
    Friend WithEvents lblTelefon As System.Windows.Forms.Label
    Friend WithEvents txtTelefon As System.Windows.Forms.TextBox
    Friend WithEvents lblMobil As System.Windows.Forms.Label
    Friend WithEvents txtMobil As System.Windows.Forms.TextBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents lblEMail As System.Windows.Forms.Label
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents lblInternet As System.Windows.Forms.Label
    Friend WithEvents txtInternet As System.Windows.Forms.TextBox
    Friend WithEvents lblIBAN As System.Windows.Forms.Label
    Friend WithEvents txtIBAN As System.Windows.Forms.TextBox
    Friend WithEvents lblBIC As System.Windows.Forms.Label
    Friend WithEvents txtBIC As System.Windows.Forms.TextBox
    Friend WithEvents lblBank As System.Windows.Forms.Label
    Friend WithEvents txtBank As System.Windows.Forms.TextBox
    Friend WithEvents lblNotiz As System.Windows.Forms.Label
    Friend WithEvents txtNotiz As System.Windows.Forms.TextBox
    Friend WithEvents cmdLoeschen As LawSchaltflaeche
    Friend WithEvents cmdSpeichern As LawSchaltflaeche
    Friend WithEvents cmdSchliessen As LawSchaltflaeche
    Friend WithEvents cmdUebernehmen As LawSchaltflaeche
End Class
