''' <summary>
''' Offene Einträge der Zeiterfassung zur Übernahme in die Vergütungsvereinbarung auswählen
''' </summary>
<System.ComponentModel.DesignerCategory("Code")>
Public Class frmZeitUebernahme
    Inherits Form

    Private Const TITEL = "QuanoBex: Aus Zeiterfassung übernehmen"

    Public ReadOnly Property Hat_Eintraege As Boolean
    Public ReadOnly Property Auswahl As New List(Of clsZeitEintrag)

    Private ReadOnly lvEintraege As New ListView
    Private ReadOnly btnOK As New LawSchaltflaeche
    Private ReadOnly btnAbbrechen As New LawSchaltflaeche

    ''' <summary>Rechnet einen Wert auf die Bildschirmauflösung um.</summary>
    Private Function P(n As Integer) As Integer
        Return CInt(n * DpiFaktor)
    End Function

    Public Sub New(ByVal stand As clsZeitStand, ByVal strGeschaeftszeichen As String)
        Me.Text = TITEL
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Font = New Font("Segoe UI", 9)
        Me.BackColor = Farbe.Flaeche
        Me.ClientSize = New Size(P(720), P(440))

        Dim lblHinweis As New Label With {.AutoSize = False, .Text = "Markieren Sie die Einträge, die in die Vergütungsvereinbarung übernommen werden. " &
            "Sie gelten danach in der Zeiterfassung als abgerechnet."}
        lblHinweis.SetBounds(P(16), P(12), P(688), P(36))

        lvEintraege.View = View.Details
        lvEintraege.CheckBoxes = True
        lvEintraege.FullRowSelect = True
        lvEintraege.HideSelection = False
        lvEintraege.SetBounds(P(16), P(52), P(688), P(324))
        lvEintraege.Columns.Add("Verfahren", P(190))
        lvEintraege.Columns.Add("Datum", P(86))
        lvEintraege.Columns.Add("Tätigkeit", P(210))
        lvEintraege.Columns.Add("Dauer", P(70), HorizontalAlignment.Right)
        lvEintraege.Columns.Add("Betrag", P(100), HorizontalAlignment.Right)

        '  Die Verfahren mit dem Geschäftszeichen der Rechnung zuerst, sonst nach dem Zeichen
        Dim strZeichen As String = If(strGeschaeftszeichen, "").Trim
        Dim lstVerfahren As List(Of clsZeitVerfahren) = stand.Verfahren.
            OrderBy(Function(v) If(strZeichen <> "" AndAlso String.Equals(v.Zeichen.Trim, strZeichen, StringComparison.CurrentCultureIgnoreCase), 0, 1)).
            ThenBy(Function(v) v.Zeichen, StringComparer.CurrentCultureIgnoreCase).ToList
        For Each v In lstVerfahren
            For Each e In stand.Offene_Eintraege(v.Id)
                Dim lvi As New ListViewItem(v.Zeichen & If(v.Mandant <> "", " – " & v.Mandant, ""))
                lvi.SubItems.Add(Format(e.Datum, "dd.MM.yyyy"))
                lvi.SubItems.Add(e.Taetigkeit)
                lvi.SubItems.Add(CStr(e.AbrechenbareMinuten \ 60) & ":" & Format(e.AbrechenbareMinuten Mod 60, "00"))
                lvi.SubItems.Add(Format(e.Betrag, "#,##0.00 €"))
                lvi.Tag = e
                lvEintraege.Items.Add(lvi)
            Next
        Next
        Hat_Eintraege = lvEintraege.Items.Count > 0

        btnOK.Text = "&Übernehmen"
        btnOK.Hauptschaltflaeche = True
        btnOK.SetBounds(P(444), P(392), P(120), P(32))
        btnAbbrechen.Text = "Abbrechen"
        btnAbbrechen.DialogResult = DialogResult.Cancel
        btnAbbrechen.SetBounds(P(584), P(392), P(120), P(32))

        Me.Controls.AddRange(New Control() {lblHinweis, lvEintraege, btnOK, btnAbbrechen})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnAbbrechen

        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        Auswahl.Clear()
        For Each lvi As ListViewItem In lvEintraege.CheckedItems
            Auswahl.Add(DirectCast(lvi.Tag, clsZeitEintrag))
        Next
        If Auswahl.Count = 0 Then
            MsgBox("Bitte markieren Sie mindestens einen Eintrag.", MsgBoxStyle.Information, TITEL)
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
