<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPVAntrag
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
        Me.frTaetigkeit = New CynoRia.LawRahmen()
        Me.lblTaetigkeit = New System.Windows.Forms.Label()
        Me.txtTaetigkeit = New System.Windows.Forms.TextBox()
        Me.frHaft = New CynoRia.LawRahmen()
        Me.chkHaft = New System.Windows.Forms.CheckBox()
        Me.dtpHaftVon = New System.Windows.Forms.DateTimePicker()
        Me.lblHaftBis = New System.Windows.Forms.Label()
        Me.dtpHaftBis = New System.Windows.Forms.DateTimePicker()
        Me.lblHaftFrei = New System.Windows.Forms.Label()
        Me.chkVersicherung7001 = New System.Windows.Forms.CheckBox()
        Me.frZahlungen = New CynoRia.LawRahmen()
        Me.lblZahlungen58 = New System.Windows.Forms.Label()
        Me.txtZahlungen58 = New System.Windows.Forms.TextBox()
        Me.lblVorschuesse47 = New System.Windows.Forms.Label()
        Me.txtVorschuesse47 = New System.Windows.Forms.TextBox()
        Me.lblBeratungshilfe = New System.Windows.Forms.Label()
        Me.txtBeratungshilfe = New System.Windows.Forms.TextBox()
        Me.lblZahlungenHinweis = New System.Windows.Forms.Label()
        Me.lblSpalteV = New System.Windows.Forms.Label()
        Me.lblSpalteG = New System.Windows.Forms.Label()
        Me.txtZahlungen58V = New System.Windows.Forms.TextBox()
        Me.txtVorschuesse47V = New System.Windows.Forms.TextBox()
        Me.txtBeratungshilfeV = New System.Windows.Forms.TextBox()
        Me.frVorverfahren = New CynoRia.LawRahmen()
        Me.lblVorverfahren = New System.Windows.Forms.Label()
        Me.optVorNicht = New System.Windows.Forms.RadioButton()
        Me.optVorBetrag = New System.Windows.Forms.RadioButton()
        Me.txtVorBetrag = New System.Windows.Forms.TextBox()
        Me.frBegruendung = New CynoRia.LawRahmen()
        Me.txtBegruendung = New System.Windows.Forms.TextBox()
        Me.cmdOK = New CynoRia.LawSchaltflaeche()
        Me.cmdAbbrechen = New CynoRia.LawSchaltflaeche()
        Me.frTaetigkeit.SuspendLayout
        Me.frHaft.SuspendLayout
        Me.frZahlungen.SuspendLayout
        Me.frVorverfahren.SuspendLayout
        Me.frBegruendung.SuspendLayout
        Me.SuspendLayout
        '
        'frTaetigkeit
        '
        Me.frTaetigkeit.Controls.Add(Me.txtTaetigkeit)
        Me.frTaetigkeit.Controls.Add(Me.lblTaetigkeit)
        Me.frTaetigkeit.Location = New System.Drawing.Point(16, 16)
        Me.frTaetigkeit.Name = "frTaetigkeit"
        Me.frTaetigkeit.Size = New System.Drawing.Size(808, 130)
        Me.frTaetigkeit.TabIndex = 0
        Me.frTaetigkeit.TabStop = false
        Me.frTaetigkeit.Text = "Tätigkeit im vorbereitenden Verfahren"
        '
        'lblTaetigkeit
        '
        Me.lblTaetigkeit.Location = New System.Drawing.Point(16, 36)
        Me.lblTaetigkeit.Name = "lblTaetigkeit"
        Me.lblTaetigkeit.Size = New System.Drawing.Size(776, 36)
        Me.lblTaetigkeit.TabIndex = 0
        Me.lblTaetigkeit.Text = "Ich war vor Eingang der Anklageschrift, des Antrags auf Erlass eines Strafbefehls bei Gericht oder im beschleunigten V"& _ 
    "erfahren bis zum Vortrag der nur mündlich erhobenen Anklage tätig; meine Tätigkeit bestand in:"
        '
        'txtTaetigkeit
        '
        Me.txtTaetigkeit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTaetigkeit.Location = New System.Drawing.Point(16, 76)
        Me.txtTaetigkeit.Multiline = true
        Me.txtTaetigkeit.Name = "txtTaetigkeit"
        Me.txtTaetigkeit.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTaetigkeit.Size = New System.Drawing.Size(776, 46)
        Me.txtTaetigkeit.TabIndex = 0
        '
        'frHaft
        '
        Me.frHaft.Controls.Add(Me.chkVersicherung7001)
        Me.frHaft.Controls.Add(Me.lblHaftFrei)
        Me.frHaft.Controls.Add(Me.dtpHaftBis)
        Me.frHaft.Controls.Add(Me.lblHaftBis)
        Me.frHaft.Controls.Add(Me.dtpHaftVon)
        Me.frHaft.Controls.Add(Me.chkHaft)
        Me.frHaft.Location = New System.Drawing.Point(16, 152)
        Me.frHaft.Name = "frHaft"
        Me.frHaft.Size = New System.Drawing.Size(808, 94)
        Me.frHaft.TabIndex = 1
        Me.frHaft.TabStop = false
        Me.frHaft.Text = "Haft und Versicherung"
        '
        'chkHaft
        '
        Me.chkHaft.Location = New System.Drawing.Point(16, 36)
        Me.chkHaft.Name = "chkHaft"
        Me.chkHaft.Size = New System.Drawing.Size(236, 22)
        Me.chkHaft.TabIndex = 0
        Me.chkHaft.Text = "Der Beschuldigte befand sich von"
        Me.chkHaft.UseVisualStyleBackColor = true
        '
        'dtpHaftVon
        '
        Me.dtpHaftVon.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpHaftVon.Location = New System.Drawing.Point(256, 35)
        Me.dtpHaftVon.Name = "dtpHaftVon"
        Me.dtpHaftVon.Size = New System.Drawing.Size(104, 23)
        Me.dtpHaftVon.TabIndex = 1
        '
        'lblHaftBis
        '
        Me.lblHaftBis.Location = New System.Drawing.Point(366, 38)
        Me.lblHaftBis.Name = "lblHaftBis"
        Me.lblHaftBis.Size = New System.Drawing.Size(24, 18)
        Me.lblHaftBis.TabIndex = 0
        Me.lblHaftBis.Text = "bis"
        '
        'dtpHaftBis
        '
        Me.dtpHaftBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpHaftBis.Location = New System.Drawing.Point(392, 35)
        Me.dtpHaftBis.Name = "dtpHaftBis"
        Me.dtpHaftBis.Size = New System.Drawing.Size(104, 23)
        Me.dtpHaftBis.TabIndex = 2
        '
        'lblHaftFrei
        '
        Me.lblHaftFrei.Location = New System.Drawing.Point(504, 38)
        Me.lblHaftFrei.Name = "lblHaftFrei"
        Me.lblHaftFrei.Size = New System.Drawing.Size(128, 18)
        Me.lblHaftFrei.TabIndex = 0
        Me.lblHaftFrei.Text = "nicht auf freiem Fuß."
        '
        'chkVersicherung7001
        '
        Me.chkVersicherung7001.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkVersicherung7001.Location = New System.Drawing.Point(16, 64)
        Me.chkVersicherung7001.Name = "chkVersicherung7001"
        Me.chkVersicherung7001.Size = New System.Drawing.Size(776, 22)
        Me.chkVersicherung7001.TabIndex = 3
        Me.chkVersicherung7001.Text = "Soweit Einzelberechnung: Ich versichere, dass die Auslagen nach VV 7001 währen"& _ 
    "d meiner Tätigkeit entstanden sind."
        Me.chkVersicherung7001.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkVersicherung7001.UseVisualStyleBackColor = true
        '
        'frZahlungen
        '
        Me.frZahlungen.Controls.Add(Me.lblZahlungenHinweis)
        Me.frZahlungen.Controls.Add(Me.lblSpalteV)
        Me.frZahlungen.Controls.Add(Me.lblSpalteG)
        Me.frZahlungen.Controls.Add(Me.txtZahlungen58V)
        Me.frZahlungen.Controls.Add(Me.txtVorschuesse47V)
        Me.frZahlungen.Controls.Add(Me.txtBeratungshilfeV)
        Me.frZahlungen.Controls.Add(Me.txtBeratungshilfe)
        Me.frZahlungen.Controls.Add(Me.lblBeratungshilfe)
        Me.frZahlungen.Controls.Add(Me.txtVorschuesse47)
        Me.frZahlungen.Controls.Add(Me.lblVorschuesse47)
        Me.frZahlungen.Controls.Add(Me.txtZahlungen58)
        Me.frZahlungen.Controls.Add(Me.lblZahlungen58)
        Me.frZahlungen.Location = New System.Drawing.Point(16, 252)
        Me.frZahlungen.Name = "frZahlungen"
        Me.frZahlungen.Size = New System.Drawing.Size(808, 150)
        Me.frZahlungen.TabIndex = 2
        Me.frZahlungen.TabStop = false
        Me.frZahlungen.Text = "Zahlungen (leer oder 0,00 € = nicht erhalten)"
        '
        'lblZahlungen58
        '
        Me.lblZahlungen58.Location = New System.Drawing.Point(16, 61)
        Me.lblZahlungen58.Name = "lblZahlungen58"
        Me.lblZahlungen58.Size = New System.Drawing.Size(500, 18)
        Me.lblZahlungen58.TabIndex = 0
        Me.lblZahlungen58.Text = "Vorschüsse und sonstige Zahlungen (§ 58 Abs. 3 RVG)"
        '
        'txtZahlungen58
        '
        Me.txtZahlungen58.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZahlungen58.Location = New System.Drawing.Point(672, 58)
        Me.txtZahlungen58.Name = "txtZahlungen58"
        Me.txtZahlungen58.Size = New System.Drawing.Size(120, 23)
        Me.txtZahlungen58.TabIndex = 1
        Me.txtZahlungen58.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVorschuesse47
        '
        Me.lblVorschuesse47.Location = New System.Drawing.Point(16, 93)
        Me.lblVorschuesse47.Name = "lblVorschuesse47"
        Me.lblVorschuesse47.Size = New System.Drawing.Size(500, 18)
        Me.lblVorschuesse47.TabIndex = 0
        Me.lblVorschuesse47.Text = "Vorschüsse aus der Staatskasse (§ 47 RVG)"
        '
        'txtVorschuesse47
        '
        Me.txtVorschuesse47.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorschuesse47.Location = New System.Drawing.Point(672, 90)
        Me.txtVorschuesse47.Name = "txtVorschuesse47"
        Me.txtVorschuesse47.Size = New System.Drawing.Size(120, 23)
        Me.txtVorschuesse47.TabIndex = 3
        Me.txtVorschuesse47.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBeratungshilfe
        '
        Me.lblBeratungshilfe.Location = New System.Drawing.Point(16, 125)
        Me.lblBeratungshilfe.Name = "lblBeratungshilfe"
        Me.lblBeratungshilfe.Size = New System.Drawing.Size(500, 18)
        Me.lblBeratungshilfe.TabIndex = 0
        Me.lblBeratungshilfe.Text = "Gebühren für Beratungshilfe"
        '
        'txtBeratungshilfe
        '
        Me.txtBeratungshilfe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBeratungshilfe.Location = New System.Drawing.Point(672, 122)
        Me.txtBeratungshilfe.Name = "txtBeratungshilfe"
        Me.txtBeratungshilfe.Size = New System.Drawing.Size(120, 23)
        Me.txtBeratungshilfe.TabIndex = 5
        Me.txtBeratungshilfe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblZahlungenHinweis
        '
        Me.lblZahlungenHinweis.Font = New System.Drawing.Font("Segoe UI", 8!)
        Me.lblZahlungenHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91,Byte),Integer), CType(CType(101,Byte),Integer), CType(CType(115,Byte),Integer))
        Me.lblZahlungenHinweis.Location = New System.Drawing.Point(16, 150)
        Me.lblZahlungenHinweis.Name = "lblZahlungenHinweis"
        Me.lblZahlungenHinweis.Visible = false
        Me.lblZahlungenHinweis.Size = New System.Drawing.Size(616, 16)
        Me.lblZahlungenHinweis.TabIndex = 0
        Me.lblZahlungenHinweis.Text = "Leer oder 0,00 € bedeutet: nicht erhalten. Im Antrag steht jede Angelegenheit in "& _ 
    "einer eigenen Zeile."
        '
        'lblSpalteV
        '
        Me.lblSpalteV.Font = New System.Drawing.Font("Segoe UI", 8!)
        Me.lblSpalteV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91,Byte),Integer), CType(CType(101,Byte),Integer), CType(CType(115,Byte),Integer))
        Me.lblSpalteV.Location = New System.Drawing.Point(526, 38)
        Me.lblSpalteV.Name = "lblSpalteV"
        Me.lblSpalteV.Size = New System.Drawing.Size(140, 16)
        Me.lblSpalteV.TabIndex = 0
        Me.lblSpalteV.Text = "vorbereitendes Verfahren"
        Me.lblSpalteV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSpalteG
        '
        Me.lblSpalteG.Font = New System.Drawing.Font("Segoe UI", 8!)
        Me.lblSpalteG.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91,Byte),Integer), CType(CType(101,Byte),Integer), CType(CType(115,Byte),Integer))
        Me.lblSpalteG.Location = New System.Drawing.Point(662, 38)
        Me.lblSpalteG.Name = "lblSpalteG"
        Me.lblSpalteG.Size = New System.Drawing.Size(140, 16)
        Me.lblSpalteG.TabIndex = 0
        Me.lblSpalteG.Text = "gerichtliches Verfahren"
        Me.lblSpalteG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZahlungen58V
        '
        Me.txtZahlungen58V.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZahlungen58V.Location = New System.Drawing.Point(536, 58)
        Me.txtZahlungen58V.Name = "txtZahlungen58V"
        Me.txtZahlungen58V.Size = New System.Drawing.Size(120, 23)
        Me.txtZahlungen58V.TabIndex = 0
        Me.txtZahlungen58V.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtVorschuesse47V
        '
        Me.txtVorschuesse47V.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorschuesse47V.Location = New System.Drawing.Point(536, 90)
        Me.txtVorschuesse47V.Name = "txtVorschuesse47V"
        Me.txtVorschuesse47V.Size = New System.Drawing.Size(120, 23)
        Me.txtVorschuesse47V.TabIndex = 2
        Me.txtVorschuesse47V.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBeratungshilfeV
        '
        Me.txtBeratungshilfeV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBeratungshilfeV.Location = New System.Drawing.Point(536, 122)
        Me.txtBeratungshilfeV.Name = "txtBeratungshilfeV"
        Me.txtBeratungshilfeV.Size = New System.Drawing.Size(120, 23)
        Me.txtBeratungshilfeV.TabIndex = 4
        Me.txtBeratungshilfeV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frVorverfahren
        '
        Me.frVorverfahren.Controls.Add(Me.txtVorBetrag)
        Me.frVorverfahren.Controls.Add(Me.optVorBetrag)
        Me.frVorverfahren.Controls.Add(Me.optVorNicht)
        Me.frVorverfahren.Controls.Add(Me.lblVorverfahren)
        Me.frVorverfahren.Location = New System.Drawing.Point(16, 408)
        Me.frVorverfahren.Name = "frVorverfahren"
        Me.frVorverfahren.Size = New System.Drawing.Size(808, 94)
        Me.frVorverfahren.TabIndex = 3
        Me.frVorverfahren.TabStop = false
        Me.frVorverfahren.Text = "Vorangegangenes Straf-/Bußgeldverfahren"
        '
        'lblVorverfahren
        '
        Me.lblVorverfahren.Location = New System.Drawing.Point(16, 36)
        Me.lblVorverfahren.Name = "lblVorverfahren"
        Me.lblVorverfahren.Size = New System.Drawing.Size(776, 22)
        Me.lblVorverfahren.TabIndex = 0
        Me.lblVorverfahren.Text = "In einem vorangegangenen Straf-/Bußgeldverfahren für dieselbe Handlung oder Tat i"& _ 
    "st die Gebühr VV 4100/5100"
        '
        'optVorNicht
        '
        Me.optVorNicht.Location = New System.Drawing.Point(16, 62)
        Me.optVorNicht.Name = "optVorNicht"
        Me.optVorNicht.Size = New System.Drawing.Size(200, 22)
        Me.optVorNicht.TabIndex = 0
        Me.optVorNicht.Text = "nicht entstanden"
        Me.optVorNicht.UseVisualStyleBackColor = true
        '
        'optVorBetrag
        '
        Me.optVorBetrag.Location = New System.Drawing.Point(232, 62)
        Me.optVorBetrag.Name = "optVorBetrag"
        Me.optVorBetrag.Size = New System.Drawing.Size(272, 22)
        Me.optVorBetrag.TabIndex = 1
        Me.optVorBetrag.Text = "in folgender Höhe entstanden (EUR):"
        Me.optVorBetrag.UseVisualStyleBackColor = true
        '
        'txtVorBetrag
        '
        Me.txtVorBetrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorBetrag.Location = New System.Drawing.Point(672, 61)
        Me.txtVorBetrag.Name = "txtVorBetrag"
        Me.txtVorBetrag.Size = New System.Drawing.Size(120, 23)
        Me.txtVorBetrag.TabIndex = 2
        Me.txtVorBetrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frBegruendung
        '
        Me.frBegruendung.Controls.Add(Me.txtBegruendung)
        Me.frBegruendung.Location = New System.Drawing.Point(16, 508)
        Me.frBegruendung.Name = "frBegruendung"
        Me.frBegruendung.Size = New System.Drawing.Size(808, 90)
        Me.frBegruendung.TabIndex = 4
        Me.frBegruendung.TabStop = false
        Me.frBegruendung.Text = "Weitere Begründungen"
        '
        'txtBegruendung
        '
        Me.txtBegruendung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBegruendung.Location = New System.Drawing.Point(16, 36)
        Me.txtBegruendung.Multiline = true
        Me.txtBegruendung.Name = "txtBegruendung"
        Me.txtBegruendung.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBegruendung.Size = New System.Drawing.Size(776, 40)
        Me.txtBegruendung.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Hauptschaltflaeche = true
        Me.cmdOK.Location = New System.Drawing.Point(608, 608)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(104, 34)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbrechen.Location = New System.Drawing.Point(720, 608)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(104, 34)
        Me.cmdAbbrechen.TabIndex = 6
        Me.cmdAbbrechen.Text = "Abbrechen"
        '
        'frmPVAntrag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96!, 96!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243,Byte),Integer), CType(CType(244,Byte),Integer), CType(CType(246,Byte),Integer))
        Me.CancelButton = Me.cmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(840, 654)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.frBegruendung)
        Me.Controls.Add(Me.frVorverfahren)
        Me.Controls.Add(Me.frZahlungen)
        Me.Controls.Add(Me.frHaft)
        Me.Controls.Add(Me.frTaetigkeit)
        Me.Font = New System.Drawing.Font("Segoe UI", 9!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmPVAntrag"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Antrag des Pflichtverteidigers auf Festsetzung der Vergütung (§ 55 RVG) – Erklä"& _ 
    "rungen"
        Me.frTaetigkeit.ResumeLayout(false)
        Me.frTaetigkeit.PerformLayout
        Me.frHaft.ResumeLayout(false)
        Me.frZahlungen.ResumeLayout(false)
        Me.frZahlungen.PerformLayout
        Me.frVorverfahren.ResumeLayout(false)
        Me.frVorverfahren.PerformLayout
        Me.frBegruendung.ResumeLayout(false)
        Me.frBegruendung.PerformLayout
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents frTaetigkeit As LawRahmen
    Friend WithEvents lblTaetigkeit As Label
    Friend WithEvents txtTaetigkeit As TextBox
    Friend WithEvents frHaft As LawRahmen
    Friend WithEvents chkHaft As CheckBox
    Friend WithEvents dtpHaftVon As DateTimePicker
    Friend WithEvents lblHaftBis As Label
    Friend WithEvents dtpHaftBis As DateTimePicker
    Friend WithEvents lblHaftFrei As Label
    Friend WithEvents chkVersicherung7001 As CheckBox
    Friend WithEvents frZahlungen As LawRahmen
    Friend WithEvents lblZahlungen58 As Label
    Friend WithEvents txtZahlungen58 As TextBox
    Friend WithEvents lblVorschuesse47 As Label
    Friend WithEvents txtVorschuesse47 As TextBox
    Friend WithEvents lblBeratungshilfe As Label
    Friend WithEvents txtBeratungshilfe As TextBox
    Friend WithEvents lblZahlungenHinweis As Label
    Friend WithEvents lblSpalteV As Label
    Friend WithEvents lblSpalteG As Label
    Friend WithEvents txtZahlungen58V As TextBox
    Friend WithEvents txtVorschuesse47V As TextBox
    Friend WithEvents txtBeratungshilfeV As TextBox
    Friend WithEvents frVorverfahren As LawRahmen
    Friend WithEvents lblVorverfahren As Label
    Friend WithEvents optVorNicht As RadioButton
    Friend WithEvents optVorBetrag As RadioButton
    Friend WithEvents txtVorBetrag As TextBox
    Friend WithEvents frBegruendung As LawRahmen
    Friend WithEvents txtBegruendung As TextBox
    Friend WithEvents cmdOK As LawSchaltflaeche
    Friend WithEvents cmdAbbrechen As LawSchaltflaeche
End Class
