Partial Class frmStrafkosten
    Inherits System.Windows.Forms.Form


    Friend WithEvents cmdHinzufuegen As LawSchaltflaeche
    Friend WithEvents chkAuslandszuschlag As System.Windows.Forms.CheckBox
    Friend WithEvents lvReisekosten As System.Windows.Forms.ListView
    Friend WithEvents Beschreibung As System.Windows.Forms.ColumnHeader
    Friend WithEvents Std As System.Windows.Forms.ColumnHeader
    Friend WithEvents Zuschlag As System.Windows.Forms.ColumnHeader
    Friend WithEvents Tagegeld As System.Windows.Forms.ColumnHeader
    Friend WithEvents gpReisekosten As System.Windows.Forms.Panel
    Friend WithEvents lblAbwesenheitsgeldSumme As System.Windows.Forms.Label
    Friend WithEvents txtAbwesenheitsgeldSumme As System.Windows.Forms.TextBox
    Friend WithEvents fr7001_7002 As LawRahmen
    Friend WithEvents cmd7001_7002_Verwerfen As LawSchaltflaeche
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lbl7006_SonstigeAuslagen As System.Windows.Forms.Label
    Friend WithEvents txt7006_Betrag As System.Windows.Forms.TextBox
    Friend WithEvents lbl7006_Titel As System.Windows.Forms.Label
    Friend WithEvents fr7007 As LawRahmen
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmd7007_verwerfen As LawSchaltflaeche
    Friend WithEvents lbl7007_Titel As System.Windows.Forms.Label
    Friend WithEvents lbl7007 As System.Windows.Forms.Label
    Friend WithEvents txt7007_Betrag As System.Windows.Forms.TextBox
    Friend WithEvents frAuslagen_Sonstige As LawRahmen
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdSonstigeAuslagen As LawSchaltflaeche
    Friend WithEvents lblSonstigeAuslagen_steuerpflichtig_Titel As System.Windows.Forms.Label
    Friend WithEvents lblSonstigeAuslagenSteuerpflichtig As System.Windows.Forms.Label
    Friend WithEvents txtSonstigeAuslagen_Steuerpflichtig_Betrag As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblSonstigeAuslagen_NichtSteuerpflichtig_Titel As System.Windows.Forms.Label
    Friend WithEvents txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag As System.Windows.Forms.TextBox
    Friend WithEvents frBegruendungAuslagen As LawRahmen
    Friend WithEvents cmdBegruendungVerwerfen As LawSchaltflaeche
    Friend WithEvents lblBegruendungAuslagen As System.Windows.Forms.Label
    Friend WithEvents txtBegruendungAuslagen As System.Windows.Forms.TextBox
    Friend WithEvents cmdBegruendung_Schließen As LawSchaltflaeche
    Friend WithEvents cmdSonstigeAuslagen_Begruendung As LawSchaltflaeche
    Friend WithEvents gebuehr As System.Windows.Forms.ColumnHeader
    Friend WithEvents www As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmd7003_Begruendung As LawSchaltflaeche
    Friend WithEvents cmd7007_Begruendung As LawSchaltflaeche
    Friend WithEvents cmd7000_1_Begruendung As LawSchaltflaeche
    Friend WithEvents cmd7000_2_Begruendung As LawSchaltflaeche
    Friend WithEvents lbl7000_2_Hinweis As System.Windows.Forms.Label
    Friend WithEvents cmd7001_Begruendung As LawSchaltflaeche
    Friend WithEvents frVerguetungsvereinbarung As LawRahmen
    Friend WithEvents txtZeitverguetung_Stundensatz As System.Windows.Forms.TextBox
    Friend WithEvents txtZeitverguetung_Minuten As System.Windows.Forms.TextBox
    Friend WithEvents lblZeitverguetung_Summe As System.Windows.Forms.Label
    Friend WithEvents txtZeitverguetung_Summe As System.Windows.Forms.TextBox
End Class
