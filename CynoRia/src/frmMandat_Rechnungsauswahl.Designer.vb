<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMandat_Rechnungsauswahl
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

    Friend WithEvents OK_Button As LawSchaltflaeche
    Friend WithEvents Cancel_Button As LawSchaltflaeche
    Friend WithEvents GroupBox1 As LawRahmen
    Friend WithEvents rbVorschau As Global.System.Windows.Forms.RadioButton
    Friend WithEvents rbOffenesDokument As Global.System.Windows.Forms.RadioButton
    Friend WithEvents rbStandardbriefkopf As Global.System.Windows.Forms.RadioButton

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMandat_Rechnungsauswahl))
    Me.OK_Button = New LawSchaltflaeche()
    Me.Cancel_Button = New LawSchaltflaeche()
    Me.GroupBox1 = New LawRahmen()
    Me.rbVorschau = New Global.System.Windows.Forms.RadioButton()
    Me.rbOffenesDokument = New Global.System.Windows.Forms.RadioButton()
    Me.rbStandardbriefkopf = New Global.System.Windows.Forms.RadioButton()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.rbStandardbriefkopf)
    Me.GroupBox1.Controls.Add(Me.rbOffenesDokument)
    Me.GroupBox1.Controls.Add(Me.rbVorschau)
    Me.GroupBox1.Location = New Global.System.Drawing.Point(16, 16)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New Global.System.Drawing.Size(408, 136)
    Me.GroupBox1.TabIndex = 2
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Rechnung nach der Datenübergabe erstellen in ..."
    '
    'rbStandardbriefkopf
    '
    Me.rbStandardbriefkopf.AutoSize = True
    Me.rbStandardbriefkopf.Checked = True
    Me.rbStandardbriefkopf.Location = New Global.System.Drawing.Point(18, 40)
    Me.rbStandardbriefkopf.Name = "rbStandardbriefkopf"
    Me.rbStandardbriefkopf.TabIndex = 0
    Me.rbStandardbriefkopf.TabStop = True
    Me.rbStandardbriefkopf.Text = "&Standardbriefkopf"
    '
    'rbOffenesDokument
    '
    Me.rbOffenesDokument.AutoSize = True
    Me.rbOffenesDokument.Location = New Global.System.Drawing.Point(18, 68)
    Me.rbOffenesDokument.Name = "rbOffenesDokument"
    Me.rbOffenesDokument.TabIndex = 1
    Me.rbOffenesDokument.Text = "Offenes &Dokument"
    '
    'rbVorschau
    '
    Me.rbVorschau.AutoSize = True
    Me.rbVorschau.Location = New Global.System.Drawing.Point(18, 96)
    Me.rbVorschau.Name = "rbVorschau"
    Me.rbVorschau.TabIndex = 2
    Me.rbVorschau.Text = "&Vorschau"
    '
    'Cancel_Button
    '
    Me.Cancel_Button.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
    Me.Cancel_Button.Location = New Global.System.Drawing.Point(176, 168)
    Me.Cancel_Button.Name = "Cancel_Button"
    Me.Cancel_Button.Size = New Global.System.Drawing.Size(116, 32)
    Me.Cancel_Button.TabIndex = 1
    Me.Cancel_Button.Text = "&Abbrechen"
    '
    'OK_Button
    '
    Me.OK_Button.Hauptschaltflaeche = True
    Me.OK_Button.Location = New Global.System.Drawing.Point(308, 168)
    Me.OK_Button.Name = "OK_Button"
    Me.OK_Button.Size = New Global.System.Drawing.Size(116, 32)
    Me.OK_Button.TabIndex = 0
    Me.OK_Button.Text = "&OK"
    '
    'frmMandat_Rechnungsauswahl
    '
    Me.AcceptButton = Me.OK_Button
    Me.AutoScaleDimensions = New Global.System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = Global.System.Windows.Forms.AutoScaleMode.Dpi
    Me.BackColor = Global.System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
    Me.CancelButton = Me.Cancel_Button
    Me.ClientSize = New Global.System.Drawing.Size(440, 216)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.OK_Button)
    Me.Controls.Add(Me.Cancel_Button)
    Me.Font = New Global.System.Drawing.Font("Segoe UI", 9.0!)
    Me.ForeColor = Global.System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
    Me.FormBorderStyle = Global.System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), Global.System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmMandat_Rechnungsauswahl"
    Me.ShowInTaskbar = False
    Me.StartPosition = Global.System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "QuanoBex RVG premium: Rechnungsausgabe"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
End Class
