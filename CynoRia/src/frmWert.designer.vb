<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWert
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWert))
        Me.frWert = New CynoRia.LawRahmen()
        Me.lblGebuehr = New System.Windows.Forms.Label()
        Me.lblWert = New System.Windows.Forms.Label()
        Me.txtWert = New System.Windows.Forms.TextBox()
        Me.lblWertEuro = New System.Windows.Forms.Label()
        Me.lblGebuehrenSatz = New System.Windows.Forms.Label()
        Me.txtGebuhrenSatz = New System.Windows.Forms.TextBox()
        Me.lblSatzrahmen = New System.Windows.Forms.Label()
        Me.lblGegenstand = New System.Windows.Forms.Label()
        Me.txtGegenstand = New System.Windows.Forms.TextBox()
        Me.btnOK = New CynoRia.LawSchaltflaeche()
        Me.btnAbbrechen = New CynoRia.LawSchaltflaeche()
        Me.frWert.SuspendLayout()
        Me.SuspendLayout()
        '
        'frWert
        '
        Me.frWert.Controls.Add(Me.txtWert)
        Me.frWert.Controls.Add(Me.txtGebuhrenSatz)
        Me.frWert.Controls.Add(Me.txtGegenstand)
        Me.frWert.Controls.Add(Me.lblGebuehr)
        Me.frWert.Controls.Add(Me.lblWert)
        Me.frWert.Controls.Add(Me.lblWertEuro)
        Me.frWert.Controls.Add(Me.lblGebuehrenSatz)
        Me.frWert.Controls.Add(Me.lblSatzrahmen)
        Me.frWert.Controls.Add(Me.lblGegenstand)
        Me.frWert.Location = New System.Drawing.Point(16, 16)
        Me.frWert.Name = "frWert"
        Me.frWert.Size = New System.Drawing.Size(528, 240)
        Me.frWert.TabIndex = 0
        Me.frWert.TabStop = False
        Me.frWert.Text = "Wertgebühr"
        '
        'lblGebuehr
        '
        Me.lblGebuehr.AutoEllipsis = True
        Me.lblGebuehr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblGebuehr.Location = New System.Drawing.Point(16, 40)
        Me.lblGebuehr.Name = "lblGebuehr"
        Me.lblGebuehr.Size = New System.Drawing.Size(496, 20)
        Me.lblGebuehr.TabIndex = 0
        Me.lblGebuehr.UseMnemonic = False
        '
        'lblWert
        '
        Me.lblWert.AutoSize = True
        Me.lblWert.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblWert.Location = New System.Drawing.Point(16, 79)
        Me.lblWert.Name = "lblWert"
        Me.lblWert.Size = New System.Drawing.Size(96, 15)
        Me.lblWert.TabIndex = 1
        Me.lblWert.Text = "Gegenstands&wert"
        '
        'txtWert
        '
        Me.txtWert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWert.Location = New System.Drawing.Point(215, 76)
        Me.txtWert.Name = "txtWert"
        Me.txtWert.Size = New System.Drawing.Size(140, 23)
        Me.txtWert.TabIndex = 2
        Me.txtWert.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblWertEuro
        '
        Me.lblWertEuro.AutoSize = True
        Me.lblWertEuro.Location = New System.Drawing.Point(359, 79)
        Me.lblWertEuro.Name = "lblWertEuro"
        Me.lblWertEuro.Size = New System.Drawing.Size(13, 15)
        Me.lblWertEuro.TabIndex = 3
        Me.lblWertEuro.Text = "€"
        '
        'lblGebuehrenSatz
        '
        Me.lblGebuehrenSatz.AutoSize = True
        Me.lblGebuehrenSatz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblGebuehrenSatz.Location = New System.Drawing.Point(16, 113)
        Me.lblGebuehrenSatz.Name = "lblGebuehrenSatz"
        Me.lblGebuehrenSatz.Size = New System.Drawing.Size(78, 15)
        Me.lblGebuehrenSatz.TabIndex = 4
        Me.lblGebuehrenSatz.Text = "&Gebührensatz"
        '
        'txtGebuhrenSatz
        '
        Me.txtGebuhrenSatz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGebuhrenSatz.Enabled = False
        Me.txtGebuhrenSatz.Location = New System.Drawing.Point(215, 110)
        Me.txtGebuhrenSatz.Name = "txtGebuhrenSatz"
        Me.txtGebuhrenSatz.Size = New System.Drawing.Size(60, 23)
        Me.txtGebuhrenSatz.TabIndex = 5
        Me.txtGebuhrenSatz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSatzrahmen
        '
        Me.lblSatzrahmen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblSatzrahmen.Location = New System.Drawing.Point(283, 113)
        Me.lblSatzrahmen.Name = "lblSatzrahmen"
        Me.lblSatzrahmen.Size = New System.Drawing.Size(229, 22)
        Me.lblSatzrahmen.TabIndex = 6
        '
        'lblGegenstand
        '
        Me.lblGegenstand.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblGegenstand.Location = New System.Drawing.Point(16, 150)
        Me.lblGegenstand.Name = "lblGegenstand"
        Me.lblGegenstand.Size = New System.Drawing.Size(496, 20)
        Me.lblGegenstand.TabIndex = 7
        Me.lblGegenstand.Text = "&Bezeichnung des Gegenstands (optional, wird in die Begründung übernommen)"
        '
        'txtGegenstand
        '
        Me.txtGegenstand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGegenstand.Location = New System.Drawing.Point(16, 174)
        Me.txtGegenstand.Multiline = True
        Me.txtGegenstand.Name = "txtGegenstand"
        Me.txtGegenstand.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtGegenstand.Size = New System.Drawing.Size(496, 48)
        Me.txtGegenstand.TabIndex = 8
        '
        'btnOK
        '
        Me.btnOK.Hauptschaltflaeche = True
        Me.btnOK.Location = New System.Drawing.Point(304, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(116, 32)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(428, 272)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(116, 32)
        Me.btnAbbrechen.TabIndex = 2
        Me.btnAbbrechen.Text = "&Abbrechen"
        '
        'frmWert
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.CancelButton = Me.btnAbbrechen
        Me.ClientSize = New System.Drawing.Size(560, 320)
        Me.Controls.Add(Me.frWert)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWert"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QuanoBex RVG premium: Wertgebühr"
        Me.frWert.ResumeLayout(False)
        Me.frWert.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents frWert As CynoRia.LawRahmen
    Friend WithEvents lblGebuehr As Label
    Friend WithEvents lblWertEuro As Label
    Friend WithEvents lblSatzrahmen As Label
    Friend WithEvents btnAbbrechen As CynoRia.LawSchaltflaeche
    Friend WithEvents btnOK As CynoRia.LawSchaltflaeche
    Friend WithEvents lblGegenstand As System.Windows.Forms.Label
    Friend WithEvents txtGegenstand As System.Windows.Forms.TextBox
    Friend WithEvents txtWert As System.Windows.Forms.TextBox
    Friend WithEvents lblWert As System.Windows.Forms.Label
    Friend WithEvents txtGebuhrenSatz As System.Windows.Forms.TextBox
    Friend WithEvents lblGebuehrenSatz As System.Windows.Forms.Label
End Class
