<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMandatsauswahl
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
    'Das Tool unten kann zum Ändern des Windows Form-Designers verwendet werden.  
    'Verwenden Sie nicht den Code-Editor zum Bearbeiten.
    Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents lvBeteiligte As System.Windows.Forms.ListView
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ListViewLargeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ListViewSmallImageList As System.Windows.Forms.ImageList
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMandatsauswahl))
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnWeiterOhneSpeichern = New CynoRia.LawSchaltflaeche()
        Me.btnZumMandatSpeichern = New CynoRia.LawSchaltflaeche()
        Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tvMandate = New System.Windows.Forms.TreeView()
        Me.cmdSucheWeiter = New CynoRia.LawSchaltflaeche()
        Me.txtMandatssuche = New System.Windows.Forms.TextBox()
        Me.lblMandatssuche = New System.Windows.Forms.Label()
        Me.btnAbbrechen = New CynoRia.LawSchaltflaeche()
        Me.txtRechnungsnummer = New System.Windows.Forms.TextBox()
        Me.lblRechnungsnummer = New System.Windows.Forms.Label()
        Me.txtKostenschuldner = New System.Windows.Forms.TextBox()
        Me.txtFaelligkeit = New System.Windows.Forms.TextBox()
        Me.txtForderungsbetrag = New System.Windows.Forms.TextBox()
        Me.txtBegleittext = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lvBeteiligte = New System.Windows.Forms.ListView()
        Me.ColumnHeaderRolle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListViewLargeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ListViewSmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip.SuspendLayout()
        Me.ToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.ContentPanel.SuspendLayout()
        Me.ToolStripContainer.SuspendLayout()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1100, 25)
        Me.StatusStrip.TabIndex = 6
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(49, 20)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "quanobex.ico")
        Me.TreeNodeImageList.Images.SetKeyName(1, "ClosedFolder")
        Me.TreeNodeImageList.Images.SetKeyName(2, "OpenFolder")
        Me.TreeNodeImageList.Images.SetKeyName(3, "24Edit-2.gif")
        '
        'btnWeiterOhneSpeichern
        '
        Me.btnWeiterOhneSpeichern.Location = New System.Drawing.Point(467, 384)
        Me.btnWeiterOhneSpeichern.Name = "btnWeiterOhneSpeichern"
        Me.btnWeiterOhneSpeichern.Size = New System.Drawing.Size(260, 34)
        Me.btnWeiterOhneSpeichern.TabIndex = 22
        Me.btnWeiterOhneSpeichern.Text = "Rechnung erstellen &ohne Datenübergabe"
        Me.ToolTip.SetToolTip(Me.btnWeiterOhneSpeichern, "Erstellt nur die Rechnung mit Word/LibreOffice." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Es erfolgt keine Übergabe der Daten an die Mandatsverwalt" &
        "ung.")
        '
        'btnZumMandatSpeichern
        '
        Me.btnZumMandatSpeichern.Location = New System.Drawing.Point(467, 340)
        Me.btnZumMandatSpeichern.Name = "btnZumMandatSpeichern"
        Me.btnZumMandatSpeichern.Size = New System.Drawing.Size(260, 34)
        Me.btnZumMandatSpeichern.TabIndex = 21
        Me.btnZumMandatSpeichern.Hauptschaltflaeche = True
        Me.btnZumMandatSpeichern.Text = "Rechnung erstellen &mit Datenübergabe"
        Me.ToolTip.SetToolTip(Me.btnZumMandatSpeichern, resources.GetString("btnZumMandatSpeichern.ToolTip"))
        '
        'ToolStripContainer
        '
        '
        'ToolStripContainer.BottomToolStripPanel
        '
        Me.ToolStripContainer.BottomToolStripPanel.Controls.Add(Me.StatusStrip)
        '
        'ToolStripContainer.ContentPanel
        '
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.SplitContainer)
        Me.ToolStripContainer.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer.ContentPanel.Size = New System.Drawing.Size(1100, 642)
        Me.ToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer.Name = "ToolStripContainer"
        Me.ToolStripContainer.Size = New System.Drawing.Size(1100, 692)
        Me.ToolStripContainer.TabIndex = 7
        Me.ToolStripContainer.Text = "ToolStripContainer1"
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.btnAbbrechen)
        Me.SplitContainer.Panel2.Controls.Add(Me.txtRechnungsnummer)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblRechnungsnummer)
        Me.SplitContainer.Panel2.Controls.Add(Me.btnWeiterOhneSpeichern)
        Me.SplitContainer.Panel2.Controls.Add(Me.btnZumMandatSpeichern)
        Me.SplitContainer.Panel2.Controls.Add(Me.txtKostenschuldner)
        Me.SplitContainer.Panel2.Controls.Add(Me.txtFaelligkeit)
        Me.SplitContainer.Panel2.Controls.Add(Me.txtForderungsbetrag)
        Me.SplitContainer.Panel2.Controls.Add(Me.txtBegleittext)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer.Panel2.Controls.Add(Me.lvBeteiligte)
        Me.SplitContainer.Size = New System.Drawing.Size(1100, 642)
        Me.SplitContainer.SplitterDistance = 354
        Me.SplitContainer.SplitterWidth = 5
        Me.SplitContainer.TabIndex = 0
        Me.SplitContainer.Text = "SplitContainer1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvMandate)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdSucheWeiter)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtMandatssuche)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblMandatssuche)
        Me.SplitContainer1.Size = New System.Drawing.Size(354, 642)
        Me.SplitContainer1.SplitterDistance = 585
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'tvMandate
        '
        Me.tvMandate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvMandate.HideSelection = False
        Me.tvMandate.ImageIndex = 0
        Me.tvMandate.ImageList = Me.TreeNodeImageList
        Me.tvMandate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvMandate.Location = New System.Drawing.Point(0, 0)
        Me.tvMandate.Name = "tvMandate"
        Me.tvMandate.SelectedImageIndex = 3
        Me.tvMandate.Size = New System.Drawing.Size(354, 585)
        Me.tvMandate.TabIndex = 1
        '
        'cmdSucheWeiter
        '
        Me.cmdSucheWeiter.Location = New System.Drawing.Point(236, 7)
        Me.cmdSucheWeiter.Name = "cmdSucheWeiter"
        Me.cmdSucheWeiter.Size = New System.Drawing.Size(100, 26)
        Me.cmdSucheWeiter.TabIndex = 29
        Me.cmdSucheWeiter.Text = "&Weiter"
        '
        'txtMandatssuche
        '
        Me.txtMandatssuche.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMandatssuche.Location = New System.Drawing.Point(113, 9)
        Me.txtMandatssuche.Name = "txtMandatssuche"
        Me.txtMandatssuche.Size = New System.Drawing.Size(119, 22)
        Me.txtMandatssuche.TabIndex = 28
        '
        'lblMandatssuche
        '
        Me.lblMandatssuche.AutoSize = True
        Me.lblMandatssuche.Location = New System.Drawing.Point(4, 12)
        Me.lblMandatssuche.Name = "lblMandatssuche"
        Me.lblMandatssuche.Size = New System.Drawing.Size(109, 17)
        Me.lblMandatssuche.TabIndex = 27
        Me.lblMandatssuche.Text = "&Mandat suchen:"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(467, 428)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(260, 34)
        Me.btnAbbrechen.TabIndex = 25
        Me.btnAbbrechen.Text = "Rechnungserstellung &abbrechen"
        '
        'txtRechnungsnummer
        '
        Me.txtRechnungsnummer.AcceptsReturn = True
        Me.txtRechnungsnummer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRechnungsnummer.Location = New System.Drawing.Point(24, 340)
        Me.txtRechnungsnummer.MaxLength = 0
        Me.txtRechnungsnummer.Name = "txtRechnungsnummer"
        Me.txtRechnungsnummer.Size = New System.Drawing.Size(420, 22)
        Me.txtRechnungsnummer.TabIndex = 23
        '
        'lblRechnungsnummer
        '
        Me.lblRechnungsnummer.Location = New System.Drawing.Point(24, 314)
        Me.lblRechnungsnummer.Name = "lblRechnungsnummer"
        Me.lblRechnungsnummer.AutoSize = True
        Me.lblRechnungsnummer.TabIndex = 24
        Me.lblRechnungsnummer.Text = "Rechnungsnummer:"
        '
        'txtKostenschuldner
        '
        Me.txtKostenschuldner.AcceptsReturn = True
        Me.txtKostenschuldner.Enabled = False
        Me.txtKostenschuldner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKostenschuldner.Location = New System.Drawing.Point(20, 400)
        Me.txtKostenschuldner.MaxLength = 0
        Me.txtKostenschuldner.Name = "txtKostenschuldner"
        Me.txtKostenschuldner.Size = New System.Drawing.Size(420, 22)
        Me.txtKostenschuldner.TabIndex = 16
        '
        'txtFaelligkeit
        '
        Me.txtFaelligkeit.AcceptsReturn = True
        Me.txtFaelligkeit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFaelligkeit.Location = New System.Drawing.Point(20, 460)
        Me.txtFaelligkeit.MaxLength = 0
        Me.txtFaelligkeit.Name = "txtFaelligkeit"
        Me.txtFaelligkeit.Size = New System.Drawing.Size(420, 22)
        Me.txtFaelligkeit.TabIndex = 15
        '
        'txtForderungsbetrag
        '
        Me.txtForderungsbetrag.AcceptsReturn = True
        Me.txtForderungsbetrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtForderungsbetrag.Location = New System.Drawing.Point(20, 521)
        Me.txtForderungsbetrag.MaxLength = 0
        Me.txtForderungsbetrag.Name = "txtForderungsbetrag"
        Me.txtForderungsbetrag.Size = New System.Drawing.Size(420, 22)
        Me.txtForderungsbetrag.TabIndex = 14
        '
        'txtBegleittext
        '
        Me.txtBegleittext.AcceptsReturn = True
        Me.txtBegleittext.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBegleittext.Location = New System.Drawing.Point(20, 581)
        Me.txtBegleittext.MaxLength = 0
        Me.txtBegleittext.Name = "txtBegleittext"
        Me.txtBegleittext.Size = New System.Drawing.Size(420, 22)
        Me.txtBegleittext.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 376)
        Me.Label2.Name = "Label2"
        Me.Label2.AutoSize = True
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Name des Kostenschuldners:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 436)
        Me.Label3.Name = "Label3"
        Me.Label3.AutoSize = True
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Fälligkeit der Forderung:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 496)
        Me.Label4.Name = "Label4"
        Me.Label4.AutoSize = True
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Forderungsbetrag:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(20, 557)
        Me.Label5.Name = "Label5"
        Me.Label5.AutoSize = True
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Begleittext zur Rechnung:"
        '
        'lvBeteiligte
        '
        Me.lvBeteiligte.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderRolle, Me.ColumnHeader1, Me.ColumnHeader7, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvBeteiligte.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvBeteiligte.FullRowSelect = True
        Me.lvBeteiligte.LargeImageList = Me.ListViewLargeImageList
        Me.lvBeteiligte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvBeteiligte.Location = New System.Drawing.Point(0, 0)
        Me.lvBeteiligte.MultiSelect = False
        Me.lvBeteiligte.Name = "lvBeteiligte"
        Me.lvBeteiligte.Size = New System.Drawing.Size(741, 296)
        Me.lvBeteiligte.SmallImageList = Me.ListViewSmallImageList
        Me.lvBeteiligte.TabIndex = 0
        Me.lvBeteiligte.UseCompatibleStateImageBehavior = False
        Me.lvBeteiligte.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderRolle
        '
        Me.ColumnHeaderRolle.Text = "Beteiligt als"
        Me.ColumnHeaderRolle.Width = 90
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Anrede"
        Me.ColumnHeader1.Width = 50
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Titel"
        Me.ColumnHeader7.Width = 40
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Vorname"
        Me.ColumnHeader2.Width = 100
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Nachname"
        Me.ColumnHeader3.Width = 150
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Straße"
        Me.ColumnHeader4.Width = 150
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "PLZ / Ort"
        Me.ColumnHeader5.Width = 150
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Aktenzeichen"
        Me.ColumnHeader6.Width = 80
        '
        'ListViewLargeImageList
        '
        Me.ListViewLargeImageList.ImageStream = CType(resources.GetObject("ListViewLargeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListViewLargeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ListViewLargeImageList.Images.SetKeyName(0, "User-3.bmp")
        Me.ListViewLargeImageList.Images.SetKeyName(1, "Graph1")
        Me.ListViewLargeImageList.Images.SetKeyName(2, "Graph2")
        Me.ListViewLargeImageList.Images.SetKeyName(3, "Graph3")
        '
        'ListViewSmallImageList
        '
        Me.ListViewSmallImageList.ImageStream = CType(resources.GetObject("ListViewSmallImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListViewSmallImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ListViewSmallImageList.Images.SetKeyName(0, "Graph1")
        Me.ListViewSmallImageList.Images.SetKeyName(1, "Graph2")
        Me.ListViewSmallImageList.Images.SetKeyName(2, "Graph3")
        '
        'frmMandatsauswahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1100, 692)
        Me.Controls.Add(Me.ToolStripContainer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMandatsauswahl"
        Me.Text = "QuanoBex RVG premium: Mandat auswählen"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer.ResumeLayout(False)
        Me.ToolStripContainer.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.Panel2.PerformLayout()
        Me.SplitContainer.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtKostenschuldner As System.Windows.Forms.TextBox
    Public WithEvents txtFaelligkeit As System.Windows.Forms.TextBox
    Public WithEvents txtForderungsbetrag As System.Windows.Forms.TextBox
    Public WithEvents txtBegleittext As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnWeiterOhneSpeichern As CynoRia.LawSchaltflaeche
    Friend WithEvents btnZumMandatSpeichern As CynoRia.LawSchaltflaeche
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeaderRolle As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Public WithEvents txtRechnungsnummer As TextBox
    Public WithEvents lblRechnungsnummer As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents tvMandate As TreeView
    Friend WithEvents txtMandatssuche As TextBox
    Friend WithEvents lblMandatssuche As Label
    Friend WithEvents cmdSucheWeiter As LawSchaltflaeche
    Friend WithEvents btnAbbrechen As LawSchaltflaeche
    Friend WithEvents ColumnHeader7 As ColumnHeader
End Class
