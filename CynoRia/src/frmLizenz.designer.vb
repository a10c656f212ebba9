<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLizenz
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
        Me.gbAusgangsdaten = New System.Windows.Forms.GroupBox()
        Me.tbLizenznehmer = New System.Windows.Forms.TextBox()
        Me.lblLizenznehmer = New System.Windows.Forms.Label()
        Me.tbProdukt = New System.Windows.Forms.TextBox()
        Me.lblProdukt = New System.Windows.Forms.Label()
        Me.tbHersteller = New System.Windows.Forms.TextBox()
        Me.lblHersteller = New System.Windows.Forms.Label()
        Me.gbErgebnisdaten = New System.Windows.Forms.GroupBox()
        Me.tbZwischenablage = New System.Windows.Forms.TextBox()
        Me.lblZwischenablage = New System.Windows.Forms.Label()
        Me.tbLizenzschlüssel = New System.Windows.Forms.TextBox()
        Me.lblLizenzschlüssel = New System.Windows.Forms.Label()
        Me.btnGenerieren = New System.Windows.Forms.Button()
        Me.gbAusgangsdaten.SuspendLayout()
        Me.gbErgebnisdaten.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbAusgangsdaten
        '
        Me.gbAusgangsdaten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbAusgangsdaten.AutoSize = True
        Me.gbAusgangsdaten.Controls.Add(Me.tbLizenznehmer)
        Me.gbAusgangsdaten.Controls.Add(Me.lblLizenznehmer)
        Me.gbAusgangsdaten.Controls.Add(Me.tbProdukt)
        Me.gbAusgangsdaten.Controls.Add(Me.lblProdukt)
        Me.gbAusgangsdaten.Controls.Add(Me.tbHersteller)
        Me.gbAusgangsdaten.Controls.Add(Me.lblHersteller)
        Me.gbAusgangsdaten.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.139131!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbAusgangsdaten.Location = New System.Drawing.Point(0, 0)
        Me.gbAusgangsdaten.Name = "gbAusgangsdaten"
        Me.gbAusgangsdaten.Size = New System.Drawing.Size(424, 120)
        Me.gbAusgangsdaten.TabIndex = 0
        Me.gbAusgangsdaten.TabStop = False
        Me.gbAusgangsdaten.Text = "Ausgangsdaten"
        '
        'tbLizenznehmer
        '
        Me.tbLizenznehmer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLizenznehmer.Location = New System.Drawing.Point(183, 77)
        Me.tbLizenznehmer.Name = "tbLizenznehmer"
        Me.tbLizenznehmer.Size = New System.Drawing.Size(229, 22)
        Me.tbLizenznehmer.TabIndex = 5
        '
        'lblLizenznehmer
        '
        Me.lblLizenznehmer.AutoSize = True
        Me.lblLizenznehmer.Location = New System.Drawing.Point(6, 80)
        Me.lblLizenznehmer.Name = "lblLizenznehmer"
        Me.lblLizenznehmer.Size = New System.Drawing.Size(101, 17)
        Me.lblLizenznehmer.TabIndex = 4
        Me.lblLizenznehmer.Text = "&Lizenznehmer:"
        '
        'tbProdukt
        '
        Me.tbProdukt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProdukt.Location = New System.Drawing.Point(183, 49)
        Me.tbProdukt.Name = "tbProdukt"
        Me.tbProdukt.Size = New System.Drawing.Size(229, 22)
        Me.tbProdukt.TabIndex = 3
        Me.tbProdukt.Text = "QuanoBex ZIV-FAM"
        '
        'lblProdukt
        '
        Me.lblProdukt.AutoSize = True
        Me.lblProdukt.Location = New System.Drawing.Point(6, 52)
        Me.lblProdukt.Name = "lblProdukt"
        Me.lblProdukt.Size = New System.Drawing.Size(61, 17)
        Me.lblProdukt.TabIndex = 2
        Me.lblProdukt.Text = "Produkt:"
        '
        'tbHersteller
        '
        Me.tbHersteller.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbHersteller.Location = New System.Drawing.Point(183, 24)
        Me.tbHersteller.Name = "tbHersteller"
        Me.tbHersteller.Size = New System.Drawing.Size(229, 22)
        Me.tbHersteller.TabIndex = 1
        Me.tbHersteller.Text = "QuanoBex GbR"
        '
        'lblHersteller
        '
        Me.lblHersteller.AutoSize = True
        Me.lblHersteller.Location = New System.Drawing.Point(6, 24)
        Me.lblHersteller.Name = "lblHersteller"
        Me.lblHersteller.Size = New System.Drawing.Size(73, 17)
        Me.lblHersteller.TabIndex = 0
        Me.lblHersteller.Text = "Hersteller:"
        '
        'gbErgebnisdaten
        '
        Me.gbErgebnisdaten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbErgebnisdaten.AutoSize = True
        Me.gbErgebnisdaten.Controls.Add(Me.tbZwischenablage)
        Me.gbErgebnisdaten.Controls.Add(Me.lblZwischenablage)
        Me.gbErgebnisdaten.Controls.Add(Me.tbLizenzschlüssel)
        Me.gbErgebnisdaten.Controls.Add(Me.lblLizenzschlüssel)
        Me.gbErgebnisdaten.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.139131!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbErgebnisdaten.Location = New System.Drawing.Point(0, 157)
        Me.gbErgebnisdaten.Name = "gbErgebnisdaten"
        Me.gbErgebnisdaten.Size = New System.Drawing.Size(424, 159)
        Me.gbErgebnisdaten.TabIndex = 2
        Me.gbErgebnisdaten.TabStop = False
        Me.gbErgebnisdaten.Text = "Ergebnisdaten"
        '
        'tbZwischenablage
        '
        Me.tbZwischenablage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbZwischenablage.Location = New System.Drawing.Point(183, 49)
        Me.tbZwischenablage.Multiline = True
        Me.tbZwischenablage.Name = "tbZwischenablage"
        Me.tbZwischenablage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbZwischenablage.Size = New System.Drawing.Size(229, 89)
        Me.tbZwischenablage.TabIndex = 3
        '
        'lblZwischenablage
        '
        Me.lblZwischenablage.AutoSize = True
        Me.lblZwischenablage.Location = New System.Drawing.Point(6, 52)
        Me.lblZwischenablage.Name = "lblZwischenablage"
        Me.lblZwischenablage.Size = New System.Drawing.Size(171, 17)
        Me.lblZwischenablage.TabIndex = 2
        Me.lblZwischenablage.Text = "&Daten in Zwischenablage:"
        '
        'tbLizenzschlüssel
        '
        Me.tbLizenzschlüssel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLizenzschlüssel.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.tbLizenzschlüssel.Location = New System.Drawing.Point(183, 21)
        Me.tbLizenzschlüssel.Name = "tbLizenzschlüssel"
        Me.tbLizenzschlüssel.ReadOnly = True
        Me.tbLizenzschlüssel.Size = New System.Drawing.Size(229, 22)
        Me.tbLizenzschlüssel.TabIndex = 1
        Me.tbLizenzschlüssel.TabStop = False
        '
        'lblLizenzschlüssel
        '
        Me.lblLizenzschlüssel.AutoSize = True
        Me.lblLizenzschlüssel.Location = New System.Drawing.Point(6, 24)
        Me.lblLizenzschlüssel.Name = "lblLizenzschlüssel"
        Me.lblLizenzschlüssel.Size = New System.Drawing.Size(111, 17)
        Me.lblLizenzschlüssel.TabIndex = 0
        Me.lblLizenzschlüssel.Text = "Lizenzschlüssel:"
        '
        'btnGenerieren
        '
        Me.btnGenerieren.AutoSize = True
        Me.btnGenerieren.Location = New System.Drawing.Point(0, 126)
        Me.btnGenerieren.Name = "btnGenerieren"
        Me.btnGenerieren.Size = New System.Drawing.Size(90, 27)
        Me.btnGenerieren.TabIndex = 1
        Me.btnGenerieren.Text = "&Generieren"
        Me.btnGenerieren.UseVisualStyleBackColor = True
        '
        'frmLizenz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(424, 316)
        Me.Controls.Add(Me.btnGenerieren)
        Me.Controls.Add(Me.gbErgebnisdaten)
        Me.Controls.Add(Me.gbAusgangsdaten)
        Me.MaximizeBox = False
        Me.Name = "frmLizenz"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lizenzschlüssel-Generator"
        Me.gbAusgangsdaten.ResumeLayout(False)
        Me.gbAusgangsdaten.PerformLayout()
        Me.gbErgebnisdaten.ResumeLayout(False)
        Me.gbErgebnisdaten.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbAusgangsdaten As System.Windows.Forms.GroupBox
    Friend WithEvents tbLizenznehmer As System.Windows.Forms.TextBox
    Friend WithEvents lblLizenznehmer As System.Windows.Forms.Label
    Friend WithEvents tbProdukt As System.Windows.Forms.TextBox
    Friend WithEvents lblProdukt As System.Windows.Forms.Label
    Friend WithEvents tbHersteller As System.Windows.Forms.TextBox
    Friend WithEvents lblHersteller As System.Windows.Forms.Label
    Friend WithEvents gbErgebnisdaten As System.Windows.Forms.GroupBox
    Friend WithEvents lblZwischenablage As System.Windows.Forms.Label
    Friend WithEvents tbLizenzschlüssel As System.Windows.Forms.TextBox
    Friend WithEvents lblLizenzschlüssel As System.Windows.Forms.Label
    Friend WithEvents btnGenerieren As System.Windows.Forms.Button
    Friend WithEvents tbZwischenablage As System.Windows.Forms.TextBox

End Class
