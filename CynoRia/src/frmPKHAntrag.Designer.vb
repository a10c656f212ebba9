<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPKHAntrag
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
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
        Me.frZahlungen = New CynoRia.LawRahmen()
        Me.lblZahlungen58 = New System.Windows.Forms.Label()
        Me.txtZahlungen58 = New System.Windows.Forms.TextBox()
        Me.lblVorschuesse47 = New System.Windows.Forms.Label()
        Me.txtVorschuesse47 = New System.Windows.Forms.TextBox()
        Me.lblBeratung2501 = New System.Windows.Forms.Label()
        Me.txtBeratung2501 = New System.Windows.Forms.TextBox()
        Me.lblBeratung2503 = New System.Windows.Forms.Label()
        Me.txtBeratung2503 = New System.Windows.Forms.TextBox()
        Me.lblZahlungenHinweis = New System.Windows.Forms.Label()
        Me.frVertretung = New CynoRia.LawRahmen()
        Me.optNichtVertreten = New System.Windows.Forms.RadioButton()
        Me.optGeschaeftsgebuehr = New System.Windows.Forms.RadioButton()
        Me.lblGgNummer = New System.Windows.Forms.Label()
        Me.cboGgNummer = New System.Windows.Forms.ComboBox()
        Me.lblGgSatz = New System.Windows.Forms.Label()
        Me.txtGgSatz = New System.Windows.Forms.TextBox()
        Me.lblGgWert = New System.Windows.Forms.Label()
        Me.txtGgWert = New System.Windows.Forms.TextBox()
        Me.lblGgBetrag = New System.Windows.Forms.Label()
        Me.txtGgBetrag = New System.Windows.Forms.TextBox()
        Me.lblGgErhalten = New System.Windows.Forms.Label()
        Me.txtGgErhalten = New System.Windows.Forms.TextBox()
        Me.lblGgHinweis = New System.Windows.Forms.Label()
        Me.frVersicherungen = New CynoRia.LawRahmen()
        Me.chkVersicherung7001 = New System.Windows.Forms.CheckBox()
        Me.chkVerzug = New System.Windows.Forms.CheckBox()
        Me.frBegruendung = New CynoRia.LawRahmen()
        Me.txtBegruendung = New System.Windows.Forms.TextBox()
        Me.cmdOK = New CynoRia.LawSchaltflaeche()
        Me.cmdAbbrechen = New CynoRia.LawSchaltflaeche()
        Me.frZahlungen.SuspendLayout()
        Me.frVertretung.SuspendLayout()
        Me.frVersicherungen.SuspendLayout()
        Me.frBegruendung.SuspendLayout()
        Me.SuspendLayout()
        '
        'frZahlungen
        '
        Me.frZahlungen.Controls.Add(Me.lblZahlungenHinweis)
        Me.frZahlungen.Controls.Add(Me.txtBeratung2503)
        Me.frZahlungen.Controls.Add(Me.lblBeratung2503)
        Me.frZahlungen.Controls.Add(Me.txtBeratung2501)
        Me.frZahlungen.Controls.Add(Me.lblBeratung2501)
        Me.frZahlungen.Controls.Add(Me.txtVorschuesse47)
        Me.frZahlungen.Controls.Add(Me.lblVorschuesse47)
        Me.frZahlungen.Controls.Add(Me.txtZahlungen58)
        Me.frZahlungen.Controls.Add(Me.lblZahlungen58)
        Me.frZahlungen.Location = New System.Drawing.Point(16, 16)
        Me.frZahlungen.Name = "frZahlungen"
        Me.frZahlungen.Size = New System.Drawing.Size(808, 164)
        Me.frZahlungen.TabIndex = 0
        Me.frZahlungen.TabStop = False
        Me.frZahlungen.Text = "Zahlungen (leer oder 0,00 € = nicht erhalten)"
        '
        'lblZahlungen58
        '
        Me.lblZahlungen58.Location = New System.Drawing.Point(16, 43)
        Me.lblZahlungen58.Name = "lblZahlungen58"
        Me.lblZahlungen58.Size = New System.Drawing.Size(640, 18)
        Me.lblZahlungen58.TabIndex = 0
        Me.lblZahlungen58.Text = "Vorschüsse und sonstige Zahlungen (§ 58 RVG) erhalten, brutto"
        '
        'txtZahlungen58
        '
        Me.txtZahlungen58.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZahlungen58.Location = New System.Drawing.Point(672, 40)
        Me.txtZahlungen58.Name = "txtZahlungen58"
        Me.txtZahlungen58.Size = New System.Drawing.Size(120, 23)
        Me.txtZahlungen58.TabIndex = 1
        Me.txtZahlungen58.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVorschuesse47
        '
        Me.lblVorschuesse47.Location = New System.Drawing.Point(16, 75)
        Me.lblVorschuesse47.Name = "lblVorschuesse47"
        Me.lblVorschuesse47.Size = New System.Drawing.Size(640, 18)
        Me.lblVorschuesse47.TabIndex = 0
        Me.lblVorschuesse47.Text = "Vorschüsse aus der Staatskasse (§ 47 RVG) erhalten, brutto"
        '
        'txtVorschuesse47
        '
        Me.txtVorschuesse47.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVorschuesse47.Location = New System.Drawing.Point(672, 72)
        Me.txtVorschuesse47.Name = "txtVorschuesse47"
        Me.txtVorschuesse47.Size = New System.Drawing.Size(120, 23)
        Me.txtVorschuesse47.TabIndex = 2
        Me.txtVorschuesse47.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBeratung2501
        '
        Me.lblBeratung2501.Location = New System.Drawing.Point(16, 107)
        Me.lblBeratung2501.Name = "lblBeratung2501"
        Me.lblBeratung2501.Size = New System.Drawing.Size(640, 18)
        Me.lblBeratung2501.TabIndex = 0
        Me.lblBeratung2501.Text = "Beratungshilfe: Beratungsgebühr (VV 2501) erhalten, netto"
        '
        'txtBeratung2501
        '
        Me.txtBeratung2501.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBeratung2501.Location = New System.Drawing.Point(672, 104)
        Me.txtBeratung2501.Name = "txtBeratung2501"
        Me.txtBeratung2501.Size = New System.Drawing.Size(120, 23)
        Me.txtBeratung2501.TabIndex = 3
        Me.txtBeratung2501.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBeratung2503
        '
        Me.lblBeratung2503.Location = New System.Drawing.Point(16, 139)
        Me.lblBeratung2503.Name = "lblBeratung2503"
        Me.lblBeratung2503.Size = New System.Drawing.Size(640, 18)
        Me.lblBeratung2503.TabIndex = 0
        Me.lblBeratung2503.Text = "Beratungshilfe: Geschäftsgebühr (VV 2503) erhalten, netto"
        '
        'txtBeratung2503
        '
        Me.txtBeratung2503.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBeratung2503.Location = New System.Drawing.Point(672, 136)
        Me.txtBeratung2503.Name = "txtBeratung2503"
        Me.txtBeratung2503.Size = New System.Drawing.Size(120, 23)
        Me.txtBeratung2503.TabIndex = 4
        Me.txtBeratung2503.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblZahlungenHinweis
        '
        Me.lblZahlungenHinweis.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblZahlungenHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblZahlungenHinweis.Location = New System.Drawing.Point(16, 164)
        Me.lblZahlungenHinweis.Name = "lblZahlungenHinweis"
        Me.lblZahlungenHinweis.Visible = False
        Me.lblZahlungenHinweis.Size = New System.Drawing.Size(616, 16)
        Me.lblZahlungenHinweis.TabIndex = 0
        Me.lblZahlungenHinweis.Text = "Leer oder 0,00 € bedeutet: nicht erhalten."
        '
        'frVertretung
        '
        Me.frVertretung.Controls.Add(Me.lblGgHinweis)
        Me.frVertretung.Controls.Add(Me.txtGgErhalten)
        Me.frVertretung.Controls.Add(Me.lblGgErhalten)
        Me.frVertretung.Controls.Add(Me.txtGgBetrag)
        Me.frVertretung.Controls.Add(Me.lblGgBetrag)
        Me.frVertretung.Controls.Add(Me.txtGgWert)
        Me.frVertretung.Controls.Add(Me.lblGgWert)
        Me.frVertretung.Controls.Add(Me.txtGgSatz)
        Me.frVertretung.Controls.Add(Me.lblGgSatz)
        Me.frVertretung.Controls.Add(Me.cboGgNummer)
        Me.frVertretung.Controls.Add(Me.lblGgNummer)
        Me.frVertretung.Controls.Add(Me.optGeschaeftsgebuehr)
        Me.frVertretung.Controls.Add(Me.optNichtVertreten)
        Me.frVertretung.Location = New System.Drawing.Point(16, 188)
        Me.frVertretung.Name = "frVertretung"
        Me.frVertretung.Size = New System.Drawing.Size(808, 189)
        Me.frVertretung.TabIndex = 1
        Me.frVertretung.TabStop = False
        Me.frVertretung.Text = "Außergerichtliche Vertretung"
        '
        'optNichtVertreten
        '
        Me.optNichtVertreten.Location = New System.Drawing.Point(16, 36)
        Me.optNichtVertreten.Name = "optNichtVertreten"
        Me.optNichtVertreten.Size = New System.Drawing.Size(776, 22)
        Me.optNichtVertreten.TabIndex = 0
        Me.optNichtVertreten.Text = "Ich habe den Mandanten nicht außergerichtlich vertreten."
        Me.optNichtVertreten.UseVisualStyleBackColor = True
        '
        'optGeschaeftsgebuehr
        '
        Me.optGeschaeftsgebuehr.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optGeschaeftsgebuehr.Location = New System.Drawing.Point(16, 62)
        Me.optGeschaeftsgebuehr.Name = "optGeschaeftsgebuehr"
        Me.optGeschaeftsgebuehr.Size = New System.Drawing.Size(776, 22)
        Me.optGeschaeftsgebuehr.TabIndex = 1
        Me.optGeschaeftsgebuehr.Text = "Für eine außergerichtliche Vertretung bzgl. (eines Teils) desselben Gegenstandes " & _
    "ist eine Geschäftsgebühr entstanden:"
        Me.optGeschaeftsgebuehr.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optGeschaeftsgebuehr.UseVisualStyleBackColor = True
        '
        'lblGgNummer
        '
        Me.lblGgNummer.Location = New System.Drawing.Point(40, 91)
        Me.lblGgNummer.Name = "lblGgNummer"
        Me.lblGgNummer.Size = New System.Drawing.Size(48, 18)
        Me.lblGgNummer.TabIndex = 0
        Me.lblGgNummer.Text = "VV-Nr."
        '
        'cboGgNummer
        '
        Me.cboGgNummer.FormattingEnabled = True
        Me.cboGgNummer.Items.AddRange(New Object() {"2300", "2301", "2302", "2303"})
        Me.cboGgNummer.Location = New System.Drawing.Point(90, 88)
        Me.cboGgNummer.Name = "cboGgNummer"
        Me.cboGgNummer.Size = New System.Drawing.Size(70, 23)
        Me.cboGgNummer.TabIndex = 2
        '
        'lblGgSatz
        '
        Me.lblGgSatz.Location = New System.Drawing.Point(176, 91)
        Me.lblGgSatz.Name = "lblGgSatz"
        Me.lblGgSatz.Size = New System.Drawing.Size(34, 18)
        Me.lblGgSatz.TabIndex = 0
        Me.lblGgSatz.Text = "Satz"
        '
        'txtGgSatz
        '
        Me.txtGgSatz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGgSatz.Location = New System.Drawing.Point(212, 88)
        Me.txtGgSatz.Name = "txtGgSatz"
        Me.txtGgSatz.Size = New System.Drawing.Size(56, 23)
        Me.txtGgSatz.TabIndex = 3
        Me.txtGgSatz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGgWert
        '
        Me.lblGgWert.Location = New System.Drawing.Point(284, 91)
        Me.lblGgWert.Name = "lblGgWert"
        Me.lblGgWert.Size = New System.Drawing.Size(36, 18)
        Me.lblGgWert.TabIndex = 0
        Me.lblGgWert.Text = "Wert"
        '
        'txtGgWert
        '
        Me.txtGgWert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGgWert.Location = New System.Drawing.Point(322, 88)
        Me.txtGgWert.Name = "txtGgWert"
        Me.txtGgWert.Size = New System.Drawing.Size(120, 23)
        Me.txtGgWert.TabIndex = 4
        Me.txtGgWert.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGgBetrag
        '
        Me.lblGgBetrag.Location = New System.Drawing.Point(616, 91)
        Me.lblGgBetrag.Name = "lblGgBetrag"
        Me.lblGgBetrag.Size = New System.Drawing.Size(52, 18)
        Me.lblGgBetrag.TabIndex = 0
        Me.lblGgBetrag.Text = "Betrag"
        '
        'txtGgBetrag
        '
        Me.txtGgBetrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGgBetrag.Location = New System.Drawing.Point(672, 88)
        Me.txtGgBetrag.Name = "txtGgBetrag"
        Me.txtGgBetrag.Size = New System.Drawing.Size(120, 23)
        Me.txtGgBetrag.TabIndex = 5
        Me.txtGgBetrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGgErhalten
        '
        Me.lblGgErhalten.Location = New System.Drawing.Point(40, 123)
        Me.lblGgErhalten.Name = "lblGgErhalten"
        Me.lblGgErhalten.Size = New System.Drawing.Size(616, 18)
        Me.lblGgErhalten.TabIndex = 0
        Me.lblGgErhalten.Text = "auf diese Gebühr erhalten"
        '
        'txtGgErhalten
        '
        Me.txtGgErhalten.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGgErhalten.Location = New System.Drawing.Point(672, 120)
        Me.txtGgErhalten.Name = "txtGgErhalten"
        Me.txtGgErhalten.Size = New System.Drawing.Size(120, 23)
        Me.txtGgErhalten.TabIndex = 6
        Me.txtGgErhalten.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGgHinweis
        '
        Me.lblGgHinweis.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblGgHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.lblGgHinweis.Location = New System.Drawing.Point(40, 148)
        Me.lblGgHinweis.Name = "lblGgHinweis"
        Me.lblGgHinweis.Size = New System.Drawing.Size(752, 34)
        Me.lblGgHinweis.TabIndex = 0
        Me.lblGgHinweis.Text = "Satz und Wert ergeben den Betrag (netto, § 13 RVG); bei VV 2300 ergibt ein geände" & _
    "rter Betrag den Satz. VV 2301 (0,3) und 2303 (1,5) mit festem Satz, VV 2302 nur" & _
    " Betrag. Erhalten leer = nicht erhalten."
        '
        'frVersicherungen
        '
        Me.frVersicherungen.Controls.Add(Me.chkVerzug)
        Me.frVersicherungen.Controls.Add(Me.chkVersicherung7001)
        Me.frVersicherungen.Location = New System.Drawing.Point(16, 385)
        Me.frVersicherungen.Name = "frVersicherungen"
        Me.frVersicherungen.Size = New System.Drawing.Size(808, 92)
        Me.frVersicherungen.TabIndex = 2
        Me.frVersicherungen.TabStop = False
        Me.frVersicherungen.Text = "Versicherungen"
        '
        'chkVersicherung7001
        '
        Me.chkVersicherung7001.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkVersicherung7001.Location = New System.Drawing.Point(16, 36)
        Me.chkVersicherung7001.Name = "chkVersicherung7001"
        Me.chkVersicherung7001.Size = New System.Drawing.Size(776, 22)
        Me.chkVersicherung7001.TabIndex = 0
        Me.chkVersicherung7001.Text = "Soweit Einzelberechnung: Ich versichere, dass die Auslagen nach VV 7001 während " & _
    "meiner Beiordnung entstanden sind."
        Me.chkVersicherung7001.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkVersicherung7001.UseVisualStyleBackColor = True
        '
        'chkVerzug
        '
        Me.chkVerzug.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkVerzug.Location = New System.Drawing.Point(16, 62)
        Me.chkVerzug.Name = "chkVerzug"
        Me.chkVerzug.Size = New System.Drawing.Size(776, 22)
        Me.chkVerzug.TabIndex = 1
        Me.chkVerzug.Text = "Ich versichere, dass sich der Antragsgegner mit der Zahlung der Vergütung in Verz" & _
    "ug befindet (§ 45 Abs. 2 RVG)."
        Me.chkVerzug.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkVerzug.UseVisualStyleBackColor = True
        '
        'frBegruendung
        '
        Me.frBegruendung.Controls.Add(Me.txtBegruendung)
        Me.frBegruendung.Location = New System.Drawing.Point(16, 485)
        Me.frBegruendung.Name = "frBegruendung"
        Me.frBegruendung.Size = New System.Drawing.Size(808, 96)
        Me.frBegruendung.TabIndex = 3
        Me.frBegruendung.TabStop = False
        Me.frBegruendung.Text = "Weitere Begründungen"
        '
        'txtBegruendung
        '
        Me.txtBegruendung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBegruendung.Location = New System.Drawing.Point(16, 36)
        Me.txtBegruendung.Multiline = True
        Me.txtBegruendung.Name = "txtBegruendung"
        Me.txtBegruendung.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBegruendung.Size = New System.Drawing.Size(776, 46)
        Me.txtBegruendung.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Hauptschaltflaeche = True
        Me.cmdOK.Location = New System.Drawing.Point(608, 593)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(104, 34)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbrechen.Location = New System.Drawing.Point(720, 593)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(104, 34)
        Me.cmdAbbrechen.TabIndex = 5
        Me.cmdAbbrechen.Text = "Abbrechen"
        '
        'frmPKHAntrag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.CancelButton = Me.cmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(840, 641)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.frBegruendung)
        Me.Controls.Add(Me.frVersicherungen)
        Me.Controls.Add(Me.frVertretung)
        Me.Controls.Add(Me.frZahlungen)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPKHAntrag"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Antrag auf Festsetzung der PKH-Vergütung (§ 55 RVG) – Erklärungen"
        Me.frZahlungen.ResumeLayout(False)
        Me.frZahlungen.PerformLayout()
        Me.frVertretung.ResumeLayout(False)
        Me.frVertretung.PerformLayout()
        Me.frVersicherungen.ResumeLayout(False)
        Me.frBegruendung.ResumeLayout(False)
        Me.frBegruendung.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents frZahlungen As LawRahmen
    Friend WithEvents lblZahlungen58 As System.Windows.Forms.Label
    Friend WithEvents txtZahlungen58 As System.Windows.Forms.TextBox
    Friend WithEvents lblVorschuesse47 As System.Windows.Forms.Label
    Friend WithEvents txtVorschuesse47 As System.Windows.Forms.TextBox
    Friend WithEvents lblBeratung2501 As System.Windows.Forms.Label
    Friend WithEvents txtBeratung2501 As System.Windows.Forms.TextBox
    Friend WithEvents lblBeratung2503 As System.Windows.Forms.Label
    Friend WithEvents txtBeratung2503 As System.Windows.Forms.TextBox
    Friend WithEvents lblZahlungenHinweis As System.Windows.Forms.Label
    Friend WithEvents frVertretung As LawRahmen
    Friend WithEvents optNichtVertreten As System.Windows.Forms.RadioButton
    Friend WithEvents optGeschaeftsgebuehr As System.Windows.Forms.RadioButton
    Friend WithEvents lblGgNummer As System.Windows.Forms.Label
    Friend WithEvents cboGgNummer As System.Windows.Forms.ComboBox
    Friend WithEvents lblGgSatz As System.Windows.Forms.Label
    Friend WithEvents txtGgSatz As System.Windows.Forms.TextBox
    Friend WithEvents lblGgWert As System.Windows.Forms.Label
    Friend WithEvents txtGgWert As System.Windows.Forms.TextBox
    Friend WithEvents lblGgBetrag As System.Windows.Forms.Label
    Friend WithEvents txtGgBetrag As System.Windows.Forms.TextBox
    Friend WithEvents lblGgErhalten As System.Windows.Forms.Label
    Friend WithEvents txtGgErhalten As System.Windows.Forms.TextBox
    Friend WithEvents lblGgHinweis As System.Windows.Forms.Label
    Friend WithEvents frVersicherungen As LawRahmen
    Friend WithEvents chkVersicherung7001 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVerzug As System.Windows.Forms.CheckBox
    Friend WithEvents frBegruendung As LawRahmen
    Friend WithEvents txtBegruendung As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As LawSchaltflaeche
    Friend WithEvents cmdAbbrechen As LawSchaltflaeche
End Class
