<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPfadEinstellungen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPfadEinstellungen))
        Me.GroupBox6 = New CynoRia.LawRahmen()
        Me.txtRechnungsnummerPfad = New System.Windows.Forms.TextBox()
        Me.btnRechnungsnummerPfad = New CynoRia.LawSchaltflaeche()
        Me.GroupBox2 = New CynoRia.LawRahmen()
        Me.txtRechnungsPfad = New System.Windows.Forms.TextBox()
        Me.btnRechnungsPfad = New CynoRia.LawSchaltflaeche()
        Me.GroupBoxERechnung = New CynoRia.LawRahmen()
        Me.txtERechnungsPfad = New System.Windows.Forms.TextBox()
        Me.btnERechnungsPfad = New CynoRia.LawSchaltflaeche()
        Me.GroupBoxZeiterfassung = New CynoRia.LawRahmen()
        Me.txtZeiterfassungPfad = New System.Windows.Forms.TextBox()
        Me.btnZeiterfassungPfad = New CynoRia.LawSchaltflaeche()
        Me.GroupBox3 = New CynoRia.LawRahmen()
        Me.txtRechnungsVorlagePfad = New System.Windows.Forms.TextBox()
        Me.btnRechnungsVorlagePfad = New CynoRia.LawSchaltflaeche()
        Me.cmdStandardpfade = New CynoRia.LawSchaltflaeche()
        Me.cmdOK = New CynoRia.LawSchaltflaeche()
        Me.cmdAbbrechen = New CynoRia.LawSchaltflaeche()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxERechnung.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtRechnungsnummerPfad)
        Me.GroupBox6.Controls.Add(Me.btnRechnungsnummerPfad)
        Me.GroupBox6.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(728, 80)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Gemeinsame Dateien (Rechnungsnummer, Steuersatz, Basiszins)"
        '
        'txtRechnungsnummerPfad
        '
        Me.txtRechnungsnummerPfad.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.txtRechnungsnummerPfad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRechnungsnummerPfad.Location = New System.Drawing.Point(16, 40)
        Me.txtRechnungsnummerPfad.Name = "txtRechnungsnummerPfad"
        Me.txtRechnungsnummerPfad.ReadOnly = True
        Me.txtRechnungsnummerPfad.Size = New System.Drawing.Size(580, 23)
        Me.txtRechnungsnummerPfad.TabIndex = 0
        Me.txtRechnungsnummerPfad.TabStop = False
        '
        'btnRechnungsnummerPfad
        '
        Me.btnRechnungsnummerPfad.Location = New System.Drawing.Point(608, 37)
        Me.btnRechnungsnummerPfad.Name = "btnRechnungsnummerPfad"
        Me.btnRechnungsnummerPfad.Size = New System.Drawing.Size(104, 28)
        Me.btnRechnungsnummerPfad.TabIndex = 1
        Me.btnRechnungsnummerPfad.Text = "Ändern ..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtRechnungsPfad)
        Me.GroupBox2.Controls.Add(Me.btnRechnungsPfad)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 108)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(728, 80)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Rechnungen (darin die Ordner Programmrechnungen und Musterrechnungen)"
        '
        'txtRechnungsPfad
        '
        Me.txtRechnungsPfad.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.txtRechnungsPfad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRechnungsPfad.Location = New System.Drawing.Point(16, 40)
        Me.txtRechnungsPfad.Name = "txtRechnungsPfad"
        Me.txtRechnungsPfad.ReadOnly = True
        Me.txtRechnungsPfad.Size = New System.Drawing.Size(580, 23)
        Me.txtRechnungsPfad.TabIndex = 0
        Me.txtRechnungsPfad.TabStop = False
        '
        'btnRechnungsPfad
        '
        Me.btnRechnungsPfad.Location = New System.Drawing.Point(608, 37)
        Me.btnRechnungsPfad.Name = "btnRechnungsPfad"
        Me.btnRechnungsPfad.Size = New System.Drawing.Size(104, 28)
        Me.btnRechnungsPfad.TabIndex = 1
        Me.btnRechnungsPfad.Text = "Ändern ..."
        '
        'GroupBoxERechnung
        '
        Me.GroupBoxERechnung.Controls.Add(Me.txtERechnungsPfad)
        Me.GroupBoxERechnung.Controls.Add(Me.btnERechnungsPfad)
        Me.GroupBoxERechnung.Location = New System.Drawing.Point(16, 200)
        Me.GroupBoxERechnung.Name = "GroupBoxERechnung"
        Me.GroupBoxERechnung.Size = New System.Drawing.Size(728, 80)
        Me.GroupBoxERechnung.TabIndex = 2
        Me.GroupBoxERechnung.TabStop = False
        Me.GroupBoxERechnung.Text = "E-Rechnungen (PDF; darin je Jahr ein Ordner)"
        '
        'txtERechnungsPfad
        '
        Me.txtERechnungsPfad.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.txtERechnungsPfad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtERechnungsPfad.Location = New System.Drawing.Point(16, 40)
        Me.txtERechnungsPfad.Name = "txtERechnungsPfad"
        Me.txtERechnungsPfad.ReadOnly = True
        Me.txtERechnungsPfad.Size = New System.Drawing.Size(580, 23)
        Me.txtERechnungsPfad.TabIndex = 0
        Me.txtERechnungsPfad.TabStop = False
        '
        'btnERechnungsPfad
        '
        Me.btnERechnungsPfad.Location = New System.Drawing.Point(608, 37)
        Me.btnERechnungsPfad.Name = "btnERechnungsPfad"
        Me.btnERechnungsPfad.Size = New System.Drawing.Size(104, 28)
        Me.btnERechnungsPfad.TabIndex = 1
        Me.btnERechnungsPfad.Text = "Ändern ..."
        '
        'GroupBoxZeiterfassung
        '
        Me.GroupBoxZeiterfassung.Controls.Add(Me.txtZeiterfassungPfad)
        Me.GroupBoxZeiterfassung.Controls.Add(Me.btnZeiterfassungPfad)
        Me.GroupBoxZeiterfassung.Location = New System.Drawing.Point(16, 384)
        Me.GroupBoxZeiterfassung.Name = "GroupBoxZeiterfassung"
        Me.GroupBoxZeiterfassung.Size = New System.Drawing.Size(728, 80)
        Me.GroupBoxZeiterfassung.TabIndex = 6
        Me.GroupBoxZeiterfassung.TabStop = False
        Me.GroupBoxZeiterfassung.Text = "Zeiterfassung (gemeinsamer Ordner, auch im Netz)"
        '
        'txtZeiterfassungPfad
        '
        Me.txtZeiterfassungPfad.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.txtZeiterfassungPfad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZeiterfassungPfad.Location = New System.Drawing.Point(16, 40)
        Me.txtZeiterfassungPfad.Name = "txtZeiterfassungPfad"
        Me.txtZeiterfassungPfad.ReadOnly = True
        Me.txtZeiterfassungPfad.Size = New System.Drawing.Size(580, 23)
        Me.txtZeiterfassungPfad.TabIndex = 0
        Me.txtZeiterfassungPfad.TabStop = False
        '
        'btnZeiterfassungPfad
        '
        Me.btnZeiterfassungPfad.Location = New System.Drawing.Point(608, 37)
        Me.btnZeiterfassungPfad.Name = "btnZeiterfassungPfad"
        Me.btnZeiterfassungPfad.Size = New System.Drawing.Size(104, 28)
        Me.btnZeiterfassungPfad.TabIndex = 1
        Me.btnZeiterfassungPfad.Text = "Ändern ..."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtRechnungsVorlagePfad)
        Me.GroupBox3.Controls.Add(Me.btnRechnungsVorlagePfad)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 292)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(728, 80)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Rechnungsvorlagen"
        '
        'txtRechnungsVorlagePfad
        '
        Me.txtRechnungsVorlagePfad.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.txtRechnungsVorlagePfad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRechnungsVorlagePfad.Location = New System.Drawing.Point(16, 40)
        Me.txtRechnungsVorlagePfad.Name = "txtRechnungsVorlagePfad"
        Me.txtRechnungsVorlagePfad.ReadOnly = True
        Me.txtRechnungsVorlagePfad.Size = New System.Drawing.Size(580, 23)
        Me.txtRechnungsVorlagePfad.TabIndex = 0
        Me.txtRechnungsVorlagePfad.TabStop = False
        '
        'btnRechnungsVorlagePfad
        '
        Me.btnRechnungsVorlagePfad.Location = New System.Drawing.Point(608, 37)
        Me.btnRechnungsVorlagePfad.Name = "btnRechnungsVorlagePfad"
        Me.btnRechnungsVorlagePfad.Size = New System.Drawing.Size(104, 28)
        Me.btnRechnungsVorlagePfad.TabIndex = 1
        Me.btnRechnungsVorlagePfad.Text = "Ändern ..."
        '
        'cmdStandardpfade
        '
        Me.cmdStandardpfade.Location = New System.Drawing.Point(16, 480)
        Me.cmdStandardpfade.Name = "cmdStandardpfade"
        Me.cmdStandardpfade.Size = New System.Drawing.Size(260, 32)
        Me.cmdStandardpfade.TabIndex = 7
        Me.cmdStandardpfade.Text = "Auf Standardpfade &zurückstellen"
        '
        'cmdOK
        '
        Me.cmdOK.Hauptschaltflaeche = True
        Me.cmdOK.Location = New System.Drawing.Point(628, 480)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(116, 32)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&Speichern"
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbrechen.Location = New System.Drawing.Point(496, 480)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(116, 32)
        Me.cmdAbbrechen.TabIndex = 5
        Me.cmdAbbrechen.Text = "&Abbrechen"
        '
        'frmPfadEinstellungen
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.CancelButton = Me.cmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(760, 528)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBoxERechnung)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBoxZeiterfassung)
        Me.Controls.Add(Me.cmdStandardpfade)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPfadEinstellungen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QuanoBex RVG premium: Pfadeinstellungen"
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBoxERechnung.ResumeLayout(False)
        Me.GroupBoxERechnung.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GroupBox3 As CynoRia.LawRahmen
    Public WithEvents btnRechnungsVorlagePfad As CynoRia.LawSchaltflaeche
    Public WithEvents txtRechnungsVorlagePfad As System.Windows.Forms.TextBox
    Public WithEvents GroupBox2 As CynoRia.LawRahmen
    Public WithEvents btnRechnungsPfad As CynoRia.LawSchaltflaeche
    Public WithEvents txtRechnungsPfad As System.Windows.Forms.TextBox
    Public WithEvents GroupBox6 As CynoRia.LawRahmen
    Public WithEvents txtRechnungsnummerPfad As System.Windows.Forms.TextBox
    Public WithEvents btnRechnungsnummerPfad As CynoRia.LawSchaltflaeche
    Public WithEvents cmdAbbrechen As CynoRia.LawSchaltflaeche
    Public WithEvents cmdStandardpfade As CynoRia.LawSchaltflaeche
    Public WithEvents cmdOK As CynoRia.LawSchaltflaeche
    Public WithEvents GroupBoxZeiterfassung As CynoRia.LawRahmen
    Public WithEvents btnZeiterfassungPfad As CynoRia.LawSchaltflaeche
    Public WithEvents txtZeiterfassungPfad As System.Windows.Forms.TextBox
    Public WithEvents GroupBoxERechnung As CynoRia.LawRahmen
    Public WithEvents btnERechnungsPfad As CynoRia.LawSchaltflaeche
    Public WithEvents txtERechnungsPfad As System.Windows.Forms.TextBox
End Class
