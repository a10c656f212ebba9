Partial Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    Friend WithEvents ts_Rechnung_loeschen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Rechnung_Erhoehen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Rechnung_Erniedrigen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Rechnung_Begruendung As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparatorVerschieben As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_Rechnung_NachOben As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Rechnung_NachUnten As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PanelTreeViewToolStrip As System.Windows.Forms.Panel
    Friend WithEvents ToolStripTreeView As CynoRia.LawUmschalter
    Friend WithEvents ts_Gebuhr_GebuehrenundAuslagen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_Gebuehr_Verfahrensdaten As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageListTreeView As System.Windows.Forms.ImageList
    Friend WithEvents PanelBerechnung As System.Windows.Forms.Panel
    Friend WithEvents txtSummeTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtSumme As System.Windows.Forms.TextBox
    Friend WithEvents lblSummeTotal As System.Windows.Forms.Label
    Friend WithEvents lblRegelverguetung As System.Windows.Forms.Label
    Friend WithEvents lblSumme As System.Windows.Forms.Label
    Friend WithEvents Linie1 As System.Windows.Forms.Label
    Friend WithEvents dgvGebuehren As System.Windows.Forms.DataGridView
    Friend WithEvents tsGemeinsamerWert As CynoRia.LawBand
    Friend WithEvents tslblGemeinsamerWert As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtGemeinsamerWert As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tslblGemeinsamerWertEuro As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ts_Rechnung_Anrechnung As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Rechnung_Auftraggeber As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsAuftraggeber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlHinweise As CynoRia.LawHinweisbereich
    Friend WithEvents karteMuster As CynoRia.LawSchrittkarte
    Friend WithEvents karteSchritt1 As CynoRia.LawSchrittkarte
    Friend WithEvents karteSchritt2 As CynoRia.LawSchrittkarte
    Friend WithEvents karteSchritt3 As CynoRia.LawSchrittkarte
    Friend WithEvents cmsGebuehren As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents lblRechnungGesamt As CynoRia.LawPille
    Friend WithEvents tabAngelegenheiten As System.Windows.Forms.TabControl
    Friend WithEvents tpAngelegenheit1 As System.Windows.Forms.TabPage
    Friend WithEvents tpAngelegenheitNeu As System.Windows.Forms.TabPage
    Friend WithEvents cmsAngelegenheit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsAngelegenheitUmbenennen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAngelegenheitEntfernen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPosition As System.Windows.Forms.ToolStripMenuItem

End Class
