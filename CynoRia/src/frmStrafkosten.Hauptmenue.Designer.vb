Partial Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuMain As CynoRia.LawMenue
    Friend WithEvents ToolStripMenuItemDatei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNeu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOeffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemSpeichernRechnung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSpeichernUnter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSpeichernMusterrechnung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemBeenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBearbeiten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAusschneiden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemKopieren As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEinfügen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExtras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEinstellungen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHilfe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemInhalt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTextbausteinverwaltung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAdressherkunft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMain As CynoRia.LawLeiste
    Friend WithEvents ToolStripDropDownMuster As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemMusterOeffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMusterSpeichern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonOeffnen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSpeichern As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonHilfe As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAdressherkunft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonMandatsverwaltung As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRechnung As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripMenuItemStandardbriefkopf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemInOffenesDokumentEinfuegen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemVorschau As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PanelLabelTop As Panel
    Friend WithEvents lblKategorie As Label
    Friend WithEvents SplitContainerMain As SplitContainer
    Friend WithEvents SplitContainerBerechnung As SplitContainer
    Friend WithEvents lvAuswahl2 As ListView
    Friend WithEvents ts_Rechnung As LawLeiste
End Class
