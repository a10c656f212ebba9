<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBegruendung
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBegruendung))
        Me.frBegruendung = New CynoRia.LawRahmen()
        Me.txtBegruendung = New System.Windows.Forms.TextBox()
        Me.cmdBegruendungGebuehrVerwerfen = New CynoRia.LawSchaltflaeche()
        Me.frMustertexte = New CynoRia.LawRahmen()
        Me.txtSuche = New System.Windows.Forms.TextBox()
        Me.tvMustertexte = New System.Windows.Forms.TreeView()
        Me.txtMustertext = New System.Windows.Forms.TextBox()
        Me.cmdTextbausteinverwaltung = New CynoRia.LawSchaltflaeche()
        Me.cmdMustertextHinzufuegen = New CynoRia.LawSchaltflaeche()
        Me.btnAbbrechen = New CynoRia.LawSchaltflaeche()
        Me.btnOK = New CynoRia.LawSchaltflaeche()
        Me.frBegruendung.SuspendLayout()
        Me.frMustertexte.SuspendLayout()
        Me.SuspendLayout()
        '
        'frBegruendung
        '
        Me.frBegruendung.Controls.Add(Me.txtBegruendung)
        Me.frBegruendung.Controls.Add(Me.cmdBegruendungGebuehrVerwerfen)
        Me.frBegruendung.Location = New System.Drawing.Point(16, 16)
        Me.frBegruendung.Name = "frBegruendung"
        Me.frBegruendung.Size = New System.Drawing.Size(728, 268)
        Me.frBegruendung.TabIndex = 0
        Me.frBegruendung.TabStop = False
        Me.frBegruendung.Text = "Begründung (z. B. für die Bemessung der Rahmengebühr)"
        '
        'txtBegruendung
        '
        Me.txtBegruendung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBegruendung.Location = New System.Drawing.Point(16, 38)
        Me.txtBegruendung.Multiline = True
        Me.txtBegruendung.Name = "txtBegruendung"
        Me.txtBegruendung.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBegruendung.Size = New System.Drawing.Size(696, 176)
        Me.txtBegruendung.TabIndex = 0
        '
        'cmdBegruendungGebuehrVerwerfen
        '
        Me.cmdBegruendungGebuehrVerwerfen.Location = New System.Drawing.Point(16, 224)
        Me.cmdBegruendungGebuehrVerwerfen.Name = "cmdBegruendungGebuehrVerwerfen"
        Me.cmdBegruendungGebuehrVerwerfen.Size = New System.Drawing.Size(180, 30)
        Me.cmdBegruendungGebuehrVerwerfen.TabIndex = 1
        Me.cmdBegruendungGebuehrVerwerfen.Text = "Begründung &verwerfen"
        '
        'frMustertexte
        '
        Me.frMustertexte.Controls.Add(Me.txtSuche)
        Me.frMustertexte.Controls.Add(Me.tvMustertexte)
        Me.frMustertexte.Controls.Add(Me.txtMustertext)
        Me.frMustertexte.Controls.Add(Me.cmdTextbausteinverwaltung)
        Me.frMustertexte.Controls.Add(Me.cmdMustertextHinzufuegen)
        Me.frMustertexte.Location = New System.Drawing.Point(16, 296)
        Me.frMustertexte.Name = "frMustertexte"
        Me.frMustertexte.Size = New System.Drawing.Size(728, 256)
        Me.frMustertexte.TabIndex = 1
        Me.frMustertexte.TabStop = False
        Me.frMustertexte.Text = "Mustertexte (Suche nach Name, Text oder Fundstelle)"
        '
        'txtSuche
        '
        Me.txtSuche.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSuche.Location = New System.Drawing.Point(16, 38)
        Me.txtSuche.Name = "txtSuche"
        Me.txtSuche.Size = New System.Drawing.Size(300, 23)
        Me.txtSuche.TabIndex = 0
        '
        'tvMustertexte
        '
        Me.tvMustertexte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvMustertexte.HideSelection = False
        Me.tvMustertexte.Location = New System.Drawing.Point(16, 68)
        Me.tvMustertexte.Name = "tvMustertexte"
        Me.tvMustertexte.ShowLines = False
        Me.tvMustertexte.Size = New System.Drawing.Size(300, 172)
        Me.tvMustertexte.TabIndex = 1
        '
        'txtMustertext
        '
        Me.txtMustertext.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMustertext.Location = New System.Drawing.Point(332, 38)
        Me.txtMustertext.Multiline = True
        Me.txtMustertext.Name = "txtMustertext"
        Me.txtMustertext.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMustertext.Size = New System.Drawing.Size(380, 160)
        Me.txtMustertext.TabIndex = 1
        '
        'cmdTextbausteinverwaltung
        '
        Me.cmdTextbausteinverwaltung.Location = New System.Drawing.Point(332, 208)
        Me.cmdTextbausteinverwaltung.Name = "cmdTextbausteinverwaltung"
        Me.cmdTextbausteinverwaltung.Size = New System.Drawing.Size(182, 32)
        Me.cmdTextbausteinverwaltung.TabIndex = 3
        Me.cmdTextbausteinverwaltung.Text = "&Textbausteine verwalten ..."
        '
        'cmdMustertextHinzufuegen
        '
        Me.cmdMustertextHinzufuegen.Location = New System.Drawing.Point(530, 208)
        Me.cmdMustertextHinzufuegen.Name = "cmdMustertextHinzufuegen"
        Me.cmdMustertextHinzufuegen.Size = New System.Drawing.Size(182, 32)
        Me.cmdMustertextHinzufuegen.TabIndex = 2
        Me.cmdMustertextHinzufuegen.Text = "&Mustertext übernehmen"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbbrechen.Location = New System.Drawing.Point(496, 568)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(116, 32)
        Me.btnAbbrechen.TabIndex = 3
        Me.btnAbbrechen.Text = "&Abbrechen"
        '
        'btnOK
        '
        Me.btnOK.Hauptschaltflaeche = True
        Me.btnOK.Location = New System.Drawing.Point(628, 568)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(116, 32)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'frmBegruendung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.CancelButton = Me.btnAbbrechen
        Me.ClientSize = New System.Drawing.Size(760, 616)
        Me.Controls.Add(Me.frBegruendung)
        Me.Controls.Add(Me.frMustertexte)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBegruendung"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QuanoBex RVG premium: Begründung"
        Me.frBegruendung.ResumeLayout(False)
        Me.frBegruendung.PerformLayout()
        Me.frMustertexte.ResumeLayout(False)
        Me.frMustertexte.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents frBegruendung As LawRahmen
    Friend WithEvents frMustertexte As LawRahmen
    Friend WithEvents txtBegruendung As TextBox
    Friend WithEvents btnOK As LawSchaltflaeche
    Friend WithEvents btnAbbrechen As LawSchaltflaeche
    Friend WithEvents cmdMustertextHinzufuegen As LawSchaltflaeche
    Friend WithEvents cmdBegruendungGebuehrVerwerfen As LawSchaltflaeche
    Friend WithEvents txtMustertext As TextBox
    Friend WithEvents txtSuche As TextBox
    Friend WithEvents tvMustertexte As TreeView
    Friend WithEvents cmdTextbausteinverwaltung As LawSchaltflaeche
End Class
