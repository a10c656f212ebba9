''' <summary>Ein einzelner Zeiteintrag zum Anlegen oder Bearbeiten.</summary>
<System.ComponentModel.DesignerCategory("Code")>
Public Class frmEintrag
   Inherits Form

   Private Const TITEL = "ZalsaZo: Eintrag"

   Private ReadOnly dtpDatum As New DateTimePicker With {.Format = DateTimePickerFormat.Short}
   Private ReadOnly txtPerson As New TextBox
   Private ReadOnly cboTaetigkeit As New ComboBox
   Private ReadOnly txtStunden As New TextBox
   Private ReadOnly txtMinuten As New TextBox
   Private ReadOnly cboSatz As New ComboBox
   Private ReadOnly btnOK As New LawSchaltflaeche
   Private ReadOnly btnAbbrechen As New LawSchaltflaeche

   ''' <summary>Rechnet einen Wert auf die Bildschirmauflösung um.</summary>
   Private Function P(n As Integer) As Integer
      ' Scales a layout value by DpiFaktor and rounds with CInt; with a factor of 1.5, P(500)
      ' gives 750.
      Return CInt(n * DpiFaktor)
   End Function

   ''' <summary>Der angelegte oder bearbeitete Eintrag.</summary>
   Public ReadOnly Property Eintrag As clsZeitEintrag

   Public Sub New(v As clsZeitVerfahren, e As clsZeitEintrag)
      ' The entry passed in is kept as Eintrag, and btnOK_Click writes the edited values into it
      ' only after every check passes, so cancelling leaves its fields untouched.
      _Eintrag = e

      Me.Text = "ZalsaZo: Eintrag - " & v.Zeichen
      Me.FormBorderStyle = FormBorderStyle.FixedDialog
      Me.MaximizeBox = False : Me.MinimizeBox = False
      Me.ShowInTaskbar = False
      Me.StartPosition = FormStartPosition.CenterParent
      ' Automatic scaling is off because every size and position is already scaled through P.
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      Me.Font = New Font("Segoe UI", 9)
      Me.BackColor = Farbe.Flaeche
      Me.ClientSize = New Size(P(500), P(260))

      ' AddRow puts the label at x 16 and the control at x 130, then moves RowTop down by 36, so
      ' rows start at 16, 52, 88, 124 and 160 before scaling.
      Dim RowTop = P(16)
      '  Beschriftung und Steuerelement anlegen und anordnen
      Dim AddRow =
         Sub(strText As String, c As Control, intBreite As Integer)
            Dim l As New Label With {.Text = strText, .ForeColor = Farbe.Nebentext}
            l.SetBounds(P(16), RowTop + P(3), P(110), P(22))
            c.SetBounds(P(130), RowTop, P(intBreite), P(24))
            Me.Controls.Add(l)
            Me.Controls.Add(c) : RowTop += P(36)
         End Sub
      txtPerson.BorderStyle = BorderStyle.FixedSingle
      AddRow("Datum", dtpDatum, 120)
      AddRow("Person", txtPerson, 200)
      AddRow("Tätigkeit", cboTaetigkeit, 354)
      cboTaetigkeit.Items.AddRange(Taetigkeiten().Cast(Of Object).ToArray)
      cboTaetigkeit.AutoCompleteMode = AutoCompleteMode.SuggestAppend
      cboTaetigkeit.AutoCompleteSource = AutoCompleteSource.ListItems

      '  Dauer und Stundensätze
      txtStunden.BorderStyle = BorderStyle.FixedSingle
      txtMinuten.BorderStyle = BorderStyle.FixedSingle
      txtStunden.TextAlign = HorizontalAlignment.Right
      txtMinuten.TextAlign = HorizontalAlignment.Right
      AddRow("Dauer (Std. : Min.)", txtStunden, 50)
      ' AddRow has already advanced RowTop, so RowTop - P(36) is the top of the duration row; the
      ' hours box spans 130 to 180, the colon sits at 184 and the minutes box at 196.
      txtMinuten.SetBounds(P(196), RowTop - P(36), P(46), P(24))
      Dim lblTrenner As New Label With {.Text = ":"}
      lblTrenner.SetBounds(P(184), RowTop - P(33), P(10), P(22))
      Me.Controls.Add(lblTrenner)
      Me.Controls.Add(txtMinuten)
      AddRow("Stundensatz", cboSatz, 110)
      cboSatz.Items.Add(Format(v.Stundensatz1, "#,##0.00"))
      ' A second hourly rate is offered only when it is greater than zero; cboSatz still accepts
      ' any typed value.
      If v.Stundensatz2 > 0 Then cboSatz.Items.Add(Format(v.Stundensatz2, "#,##0.00"))

      ' Schaltflächen
      btnOK.Text = "&Speichern"
      btnOK.Hauptschaltflaeche = True
      btnOK.SetBounds(P(244), P(212), P(120), P(32))
      btnAbbrechen.Text = "Abbrechen"
      btnAbbrechen.SetBounds(P(370), P(212), P(114), P(32))
      btnAbbrechen.DialogResult = DialogResult.Cancel
      Me.Controls.AddRange(New Control() {btnOK, btnAbbrechen})
      Me.CancelButton = btnAbbrechen
      Me.AcceptButton = btnOK

      ' Daten eintragen
      dtpDatum.Value = If(e.Datum <> Nothing, e.Datum, Today)
      txtPerson.Text = e.Person
      cboTaetigkeit.Text = e.Taetigkeit
      ' The stored minutes are split for display, e.g. 135 becomes "2" and "15", and 0 becomes "0"
      ' and "00".
      txtStunden.Text = e.Minuten \ 60
      txtMinuten.Text = Format(e.Minuten Mod 60, "00")
      cboSatz.Text = Format(e.Stundensatz, "#,##0.00")

      AddHandler btnOK.Click, AddressOf btnOK_Click
   End Sub

   ''' <summary>
   ''' Checks run in order (duration format, non-zero duration, rate), and the first failure shows a
   ''' message, focuses the field and leaves the entry unchanged.
   ''' </summary>
   Private Sub btnOK_Click(sender As Object, e As EventArgs)
      Dim h, m As Integer
      If Not Integer.TryParse(txtStunden.Text.Trim, h) OrElse h < 0 OrElse
            Not Integer.TryParse(txtMinuten.Text.Trim, m) OrElse m < 0 OrElse m > 59 Then
         MsgBox("Bitte tragen Sie die Dauer als ganze Zahlen ein (Minuten von 0 bis 59).",
                MsgBoxStyle.Information, TITEL) : txtStunden.Focus() : Exit Sub
      ElseIf h * 60 + m = 0 Then
         MsgBox("Bitte tragen Sie eine Dauer ein.", MsgBoxStyle.Information, TITEL) : txtStunden.Focus() : Exit Sub
      End If

      Dim s As Decimal
      ' The rate text is parsed with the current culture, the same one Format used to fill the
      ' list; zero is accepted, negatives are not.
      If Not Decimal.TryParse(cboSatz.Text, s) OrElse s < 0 Then
         MsgBox("Bitte tragen Sie den Stundensatz als Zahl ein.", MsgBoxStyle.Information, TITEL) : cboSatz.Focus() : Exit Sub
      End If

      Eintrag.Datum = dtpDatum.Value.Date
      Eintrag.Person = txtPerson.Text.Trim
      Eintrag.Taetigkeit = cboTaetigkeit.Text.Trim
      Eintrag.Minuten = h * 60 + m
      Eintrag.Stundensatz = s
      ' btnOK has no DialogResult of its own, so the dialog closes with OK only here, after valid
      ' input.
      Me.DialogResult = DialogResult.OK
   End Sub
End Class
