<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmInfo
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.LinkMail = New System.Windows.Forms.LinkLabel()
        Me.LinkQuanoBex = New System.Windows.Forms.LinkLabel()
        Me.OKButton = New LawSchaltflaeche()
        Me.LabelProductName = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelCopyright = New System.Windows.Forms.Label()
        Me.LabelCompanyName = New System.Windows.Forms.Label()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.frKomponenten = New LawRahmen()
        Me.lblKomponenten = New System.Windows.Forms.Label()
        Me.LinkLizenzen = New System.Windows.Forms.LinkLabel()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frKomponenten.SuspendLayout()
        Me.SuspendLayout()
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.BackColor = System.Drawing.Color.White
        Me.LogoPictureBox.Image = Global.CynoRia.My.Resources.Resources.quanobex_logo_rvg_premium
        Me.LogoPictureBox.Location = New System.Drawing.Point(16, 16)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(300, 204)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'LinkMail
        '
        Me.LinkMail.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.LinkMail.AutoSize = True
        Me.LinkMail.LinkColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LinkMail.Location = New System.Drawing.Point(338, 186)
        Me.LinkMail.Name = "LinkMail"
        Me.LinkMail.Size = New System.Drawing.Size(97, 15)
        Me.LinkMail.TabIndex = 6
        Me.LinkMail.TabStop = True
        Me.LinkMail.Text = "info@kanzleisoftware.example"
        '
        'LinkQuanoBex
        '
        Me.LinkQuanoBex.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.LinkQuanoBex.AutoSize = True
        Me.LinkQuanoBex.LinkColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LinkQuanoBex.Location = New System.Drawing.Point(338, 212)
        Me.LinkQuanoBex.Name = "LinkQuanoBex"
        Me.LinkQuanoBex.Size = New System.Drawing.Size(212, 15)
        Me.LinkQuanoBex.TabIndex = 7
        Me.LinkQuanoBex.TabStop = True
        Me.LinkQuanoBex.Text = "Produktseite QuanoBex RVG premium"
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Hauptschaltflaeche = True
        Me.OKButton.Location = New System.Drawing.Point(628, 392)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(116, 32)
        Me.OKButton.TabIndex = 9
        Me.OKButton.Text = "&OK"
        '
        'LabelProductName
        '
        Me.LabelProductName.AutoSize = True
        Me.LabelProductName.Font = New System.Drawing.Font("Segoe UI Semibold", 14.0!)
        Me.LabelProductName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelProductName.Location = New System.Drawing.Point(336, 18)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(124, 25)
        Me.LabelProductName.TabIndex = 1
        Me.LabelProductName.Text = "Produktname"
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Location = New System.Drawing.Point(338, 54)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(45, 15)
        Me.LabelVersion.TabIndex = 2
        Me.LabelVersion.Text = "Version"
        '
        'LabelCopyright
        '
        Me.LabelCopyright.AutoSize = True
        Me.LabelCopyright.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.LabelCopyright.Location = New System.Drawing.Point(338, 76)
        Me.LabelCopyright.Name = "LabelCopyright"
        Me.LabelCopyright.Size = New System.Drawing.Size(60, 15)
        Me.LabelCopyright.TabIndex = 3
        Me.LabelCopyright.Text = "Copyright"
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.AutoSize = True
        Me.LabelCompanyName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.LabelCompanyName.Location = New System.Drawing.Point(338, 98)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(73, 15)
        Me.LabelCompanyName.TabIndex = 4
        Me.LabelCompanyName.Text = "Firmenname"
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.BackColor = System.Drawing.Color.White
        Me.TextBoxDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.TextBoxDescription.Location = New System.Drawing.Point(340, 126)
        Me.TextBoxDescription.Multiline = True
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.ReadOnly = True
        Me.TextBoxDescription.Size = New System.Drawing.Size(390, 40)
        Me.TextBoxDescription.TabIndex = 5
        Me.TextBoxDescription.TabStop = False
        Me.TextBoxDescription.Text = resources.GetString("TextBoxDescription.Text")
        '
        'frKomponenten
        '
        Me.frKomponenten.Controls.Add(Me.LinkLizenzen)
        Me.frKomponenten.Controls.Add(Me.lblKomponenten)
        Me.frKomponenten.Location = New System.Drawing.Point(16, 248)
        Me.frKomponenten.Name = "frKomponenten"
        Me.frKomponenten.Size = New System.Drawing.Size(728, 128)
        Me.frKomponenten.TabIndex = 8
        Me.frKomponenten.TabStop = False
        Me.frKomponenten.Text = "Verwendete Komponenten"
        '
        'lblKomponenten
        '
        Me.lblKomponenten.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblKomponenten.Location = New System.Drawing.Point(16, 38)
        Me.lblKomponenten.Name = "lblKomponenten"
        Me.lblKomponenten.Size = New System.Drawing.Size(640, 48)
        Me.lblKomponenten.TabIndex = 0
        Me.lblKomponenten.UseMnemonic = False
        '
        'LinkLizenzen
        '
        Me.LinkLizenzen.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.LinkLizenzen.AutoSize = True
        Me.LinkLizenzen.LinkColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LinkLizenzen.Location = New System.Drawing.Point(16, 96)
        Me.LinkLizenzen.Name = "LinkLizenzen"
        Me.LinkLizenzen.Size = New System.Drawing.Size(117, 15)
        Me.LinkLizenzen.TabIndex = 1
        Me.LinkLizenzen.TabStop = True
        Me.LinkLizenzen.Text = "Lizenztexte anzeigen"
        '
        'frmInfo
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(760, 440)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.Controls.Add(Me.LabelProductName)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelCopyright)
        Me.Controls.Add(Me.LabelCompanyName)
        Me.Controls.Add(Me.LinkMail)
        Me.Controls.Add(Me.LinkQuanoBex)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.frKomponenten)
        Me.Controls.Add(Me.OKButton)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QuanoBex RVG premium: Info"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frKomponenten.ResumeLayout(False)
        Me.frKomponenten.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents frKomponenten As LawRahmen
    Friend WithEvents lblKomponenten As Label
    Friend WithEvents LinkLizenzen As LinkLabel
    Friend WithEvents LinkMail As LinkLabel
    Friend WithEvents LinkQuanoBex As LinkLabel
    Friend WithEvents OKButton As LawSchaltflaeche
    Friend WithEvents LabelProductName As Label
    Friend WithEvents LabelVersion As Label
    Friend WithEvents LabelCopyright As Label
    Friend WithEvents LabelCompanyName As Label
    Friend WithEvents TextBoxDescription As TextBox
End Class
