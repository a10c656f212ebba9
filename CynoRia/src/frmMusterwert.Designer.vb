Partial Class frmMusterwert
    Inherits Form

    'Kontrollen deklarieren
    Private ReadOnly frKarte As LawRahmen
    Private ReadOnly lblHinweis, lblHaupt, lblHauptEuro As Label
    Private ReadOnly lblMehr, lblMehrEuro, lblVorschauTitel As Label
    Private ReadOnly txtHaupt, txtMehr As TextBox
    Private ReadOnly pnlVorschau As Panel
    Private ReadOnly lblVorschau As Label
    Private ReadOnly btnOK, btnSpaeter As LawSchaltflaeche

End Class
