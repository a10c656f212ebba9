Partial Class frmBetragWert
    Inherits Form

    'Kontrollen deklarieren
    Private ReadOnly frKarte As LawRahmen
    Private ReadOnly lblGebuehr, lblBetrag, lblBetragZusatz As Label
    Private ReadOnly lblWert, lblWertZusatz, lblHinweis As Label
    Private ReadOnly txtBetrag, txtWert As TextBox
    Private ReadOnly btnOK, btnAbbrechen As LawSchaltflaeche

End Class
