Imports System.IO
Imports System.Text

''' <summary>Die Tätigkeitsliste der Zeitvergütung bearbeiten und in System\taetigkeiten.txt speichern.</summary>
<System.ComponentModel.DesignerCategory("Code")>
Public Class frmTaetigkeiten
   Inherits Form

   Private Const TITEL = "QuanoBex RVG premium: Tätigkeiten"

   Private ReadOnly lstTaetigkeiten As New ListBox
   Private ReadOnly txtTaetigkeit As New TextBox
   Private ReadOnly btnHinzufuegen As New LawSchaltflaeche
   Private ReadOnly btnAendern As New LawSchaltflaeche
   Private ReadOnly btnLoeschen As New LawSchaltflaeche
   Private ReadOnly btnOK As New LawSchaltflaeche
   Private ReadOnly btnAbbrechen As New LawSchaltflaeche

   ''' <summary>Rechnet einen Wert auf die Bildschirmauflösung um.</summary>
   Private Function P(n As Integer) As Integer
      Return CInt(n * DpiFaktor)
   End Function

   Public Sub New(lst As List(Of String))
      Me.Text = TITEL
      Me.FormBorderStyle = FormBorderStyle.FixedDialog
      Me.MaximizeBox = False : Me.MinimizeBox = False
      Me.ShowInTaskbar = False
      Me.StartPosition = FormStartPosition.CenterParent
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      Me.Font = New Font("Segoe UI", 9)
      Me.BackColor = Farbe.Flaeche
      Me.ClientSize = New Size(P(520), P(380))

      '  Liste und Eingabefeld
      lstTaetigkeiten.SetBounds(P(16), P(16), P(340), P(260))
      lstTaetigkeiten.Items.AddRange(lst.Cast(Of Object).ToArray)
      txtTaetigkeit.BorderStyle = BorderStyle.FixedSingle
      txtTaetigkeit.SetBounds(P(16), P(288), P(340), P(24))
      Hinweistext_setzen(txtTaetigkeit, "Tätigkeit, z. B. Besprechung mit Mandant")

      '  Schaltflächen rechts
      Dim intY As Integer = P(16)
      For Each b In {New Tuple(Of LawSchaltflaeche, String)(btnHinzufuegen, "&Hinzufügen"), New Tuple(Of LawSchaltflaeche, String)(btnAendern, "Ä&ndern"),
                     New Tuple(Of LawSchaltflaeche, String)(btnLoeschen, "&Löschen")}
         b.Item1.Text = b.Item2
         b.Item1.SetBounds(P(372), intY, P(132), P(30))
         intY += P(38)
      Next

      btnOK.Text = "&Speichern"
      btnOK.Hauptschaltflaeche = True
      btnOK.SetBounds(P(244), P(332), P(120), P(32))
      btnAbbrechen.Text = "Abbrechen"
      btnAbbrechen.DialogResult = DialogResult.Cancel
      btnAbbrechen.SetBounds(P(384), P(332), P(120), P(32))

      Me.Controls.AddRange(New Control() {lstTaetigkeiten, txtTaetigkeit, btnHinzufuegen, btnAendern, btnLoeschen, btnOK, btnAbbrechen})
      Me.AcceptButton = btnOK
      Me.CancelButton = btnAbbrechen

      AddHandler lstTaetigkeiten.SelectedIndexChanged, Sub() txtTaetigkeit.Text = CStr(lstTaetigkeiten.SelectedItem)
      AddHandler btnHinzufuegen.Click, AddressOf btnHinzufuegen_Click
      AddHandler btnAendern.Click, AddressOf btnAendern_Click
      AddHandler btnLoeschen.Click, AddressOf btnLoeschen_Click
      AddHandler btnOK.Click, AddressOf btnOK_Click
   End Sub

   Private Sub btnHinzufuegen_Click(sender As Object, e As EventArgs)
      If txtTaetigkeit.Text.Trim = "" Then Exit Sub
      lstTaetigkeiten.Items.Add(txtTaetigkeit.Text.Trim)
      lstTaetigkeiten.SelectedIndex = lstTaetigkeiten.Items.Count - 1
   End Sub

   Private Sub btnAendern_Click(sender As Object, e As EventArgs)
      If lstTaetigkeiten.SelectedIndex < 0 OrElse txtTaetigkeit.Text.Trim = "" Then Exit Sub
      lstTaetigkeiten.Items(lstTaetigkeiten.SelectedIndex) = txtTaetigkeit.Text.Trim
   End Sub

   Private Sub btnLoeschen_Click(sender As Object, e As EventArgs)
      Dim i As Integer = lstTaetigkeiten.SelectedIndex
      If i < 0 Then Exit Sub
      lstTaetigkeiten.Items.RemoveAt(i)
      ' Die Markierung bleibt an derselben Stelle, am Ende auf der letzten Zeile.
      If lstTaetigkeiten.Items.Count > 0 Then lstTaetigkeiten.SelectedIndex = Math.Min(i, lstTaetigkeiten.Items.Count - 1)
   End Sub

   Private Sub btnOK_Click(sender As Object, e As EventArgs)
      ' Gespeichert wird in die Datei, aus der modZeitverguetung.Taetigkeiten_laden liest.
      Try
         File.WriteAllLines(Taetigkeiten_Datei(), lstTaetigkeiten.Items.Cast(Of String), New UTF8Encoding(False))
      Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
         MsgBox("Die Tätigkeiten konnten nicht gespeichert werden:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, TITEL)
         Exit Sub
      End Try
      Me.DialogResult = DialogResult.OK
   End Sub
End Class
