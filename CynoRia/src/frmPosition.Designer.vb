Partial Class frmPosition
    Inherits Form

    Private ReadOnly lblGebuehr As New Label()
    Private ReadOnly lblRahmenTitel As New Label()
    Private ReadOnly lblRahmen As New Label()
    Private ReadOnly lblSatz As New Label()
    Private ReadOnly txtSatz As New TextBox()
    Private ReadOnly lblWert As New Label()
    Private ReadOnly txtWert As New TextBox()
    Private ReadOnly lblBetrag As New Label()
    Private ReadOnly txtBetrag As New TextBox()
    Private ReadOnly lblHinweis As New Label()
    Private ReadOnly grpPosition As New LawRahmen()
    Private ReadOnly grpErhoehung As New LawRahmen()
    Private ReadOnly dgvErhoehung As New DataGridView()
    Private ReadOnly btnErhoehungNeu As New LawSchaltflaeche()
    Private ReadOnly btnErhoehungEntfernen As New LawSchaltflaeche()
    Private ReadOnly lblErhoehungHinweis As New Label()
    Private ReadOnly grpAnrechnung As New LawRahmen()
    Private ReadOnly lstAnrechnung As New ListBox()
    Private ReadOnly btnAnrechnungNeu As New LawSchaltflaeche()
    Private ReadOnly btnAnrechnungBearbeiten As New LawSchaltflaeche()
    Private ReadOnly btnAnrechnungEntfernen As New LawSchaltflaeche()
    Private ReadOnly lblAnrechnungHinweis As New Label()
    Private ReadOnly btnOK As New LawSchaltflaeche() With {.Hauptschaltflaeche = True}
    Private ReadOnly btnAbbrechen As New LawSchaltflaeche()
End Class
