' Creates or edits one time-billing matter in a fixed-size dialog: its sign, client name, one or
' two net hourly rates and a billing interval. The constructor builds every control in code,
' stacking rows with a running y coordinate scaled through P, then fills the fields from Verfahren
' and wires the handlers. When the form treats the matter as new (empty Id), it adds a search row
' whose hits fill the sign and client fields. The same suggestion pairs feed the two coupled combo
' boxes. btnOK_Click checks the inputs in order, writes them into Verfahren and sets DialogResult
' OK, and the caller then reads the edited object back through the Verfahren property.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

<DesignerCategory("Code")>
Public Class frmVerfahren
    Inherits Form

    Const TITEL = "ZalsaZo: Verfahren"

    ''' <summary>
    ''' CInt rounds to the nearest integer, with ties going to the even value, so a factor of 1.5
    ''' turns P(23) = 34.5 into 34 and P(16) into 24.
    ''' </summary>
    Private Function P(n As Integer) As Integer
        Return CInt(n * DpiFaktor)
    End Function

    ''' <summary>
    ''' Supplies the existing matters, both as extra suggestions and for the duplicate-sign check on
    ''' save.
    ''' </summary>
    Private ReadOnly stand As clsZeitStand

    '' Suche in Rechnungen und Adressbuch (nur beim Anlegen)
    Private ReadOnly txtSuche As New TextBox
    Private ReadOnly lstTreffer As New ListBox
    ''' <summary>
    ''' Each pair holds a sign as Key and a client name as Value. The list is built once in the
    ''' constructor and shared by the search box and both combo boxes.
    ''' </summary>
    Private lstVorschlaege As List(Of KeyValuePair(Of String, String))

    Private ReadOnly txtZeichen As New ComboBox
    Private ReadOnly txtMandant As New ComboBox
    Private ReadOnly txtSatz1 As New TextBox
    Private ReadOnly chkSatz2 As New CheckBox
    Private ReadOnly txtSatz2 As New TextBox
    Private ReadOnly txtTakt As New TextBox

    Private ReadOnly hwHilfe As New LawHinweis
    Private ReadOnly btnOK As New LawSchaltflaeche
    Private ReadOnly btnAbbrechen As New LawSchaltflaeche

    Private Shared ReadOnly HilfeText As String = "Der Stundensatz hängt immer am Verfahren, weil eine Vergütungsvereinbarung je Angelegenheit oder Rechtsfall geschlossen wird." & vbCrLf & vbCrLf & "Jedes neue Verfahren schlägt den Standardsatz aus den Einstellungen vor. Tragen Sie hier den vereinbarten Satz ein." & vbCrLf & vbCrLf & "Dieser Satz gilt für das ganze Verfahren. Für eine einzelne Tätigkeit können Sie ihn ausnahmsweise überschreiben." & vbCrLf & vbCrLf & "Der zweite Stundensatz (z. B. Mitarbeiter) ist im Regelfall aus. Aktivieren Sie ihn nur, wenn zwei Sätze vereinbart sind." & vbCrLf & vbCrLf & "Zeittakt: leer bedeutet minutengenau. Sonst wird je angefangenem Takt abgerechnet."

    ''' <summary>
    ''' Fields are written only at the end of btnOK_Click, after every check has passed, so
    ''' cancelling leaves the object as it was passed in.
    ''' </summary>
    Public ReadOnly Property Verfahren As clsZeitVerfahren


    Public Sub New(objStand As clsZeitStand, v As clsZeitVerfahren)

        stand = objStand

        ' A passed object is edited in place. Without one, a fresh object gets the default rate as
        ' its first rate.
        Dim z As clsZeitVerfahren = v
        If v Is Nothing Then
            z = New clsZeitVerfahren
            z.Stundensatz1 = decStandardsatz
        End If
        Verfahren = z

        Me.Text = TITEL
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AutoScaleMode = AutoScaleMode.None
        Me.Font = New Font("Segoe UI", 9)
        Me.BackColor = Farbe.Flaeche

        ' Only an unsaved matter gets the search row, which is why the dialog is 44 scaled units
        ' taller (344 instead of 300).
        Dim blnneu As Boolean = (Verfahren.Id = "")
        Me.ClientSize = New Size(P(480), P(If(blnneu, 344, 300)))
        Dim y = P(16)   '' Zeichnungskoordinate

        If blnneu Then
            '' Suche in Rechnungen und Adressbuch
            txtSuche.BorderStyle = BorderStyle.FixedSingle
            txtSuche.SetBounds(P(16), y, P(448), P(23))
            Me.Controls.Add(txtSuche)
            Hinweistext_setzen(txtSuche, "Suche in Rechnungen und Adressbuch: Zeichen oder Name")
            ' The hit list overlaps the input rows below it. It stays hidden until there are hits,
            ' and Treffer_zeigen brings it to the front.
            lstTreffer.SetBounds(P(16), y + P(24), P(448), P(150))
            lstTreffer.Visible = False
            Me.Controls.Add(lstTreffer)
            y += P(44)
        End If

        ' The lambda captures y, so each call puts the label in the left column at 16 and the
        ' control at 190, then moves y down 36 scaled units for the next row.
        Dim Eingabezeile As Action(Of String, Control, Integer) = Sub(strText, c, intBreite)
                                                                      Dim l As New Label With {.Text = strText, .ForeColor = Farbe.Nebentext, .AutoSize = False}
                                                                      l.SetBounds(P(16), y + P(3), P(170), P(22))
                                                                      c.SetBounds(P(190), y, P(intBreite), P(23))
                                                                      Me.Controls.Add(l)
                                                                      Me.Controls.Add(c)
                                                                      y += P(36)
                                                                  End Sub

        For Each t In New TextBox() {txtSatz1, txtSatz2, txtTakt}
            t.BorderStyle = BorderStyle.FixedSingle
        Next
        txtSatz1.TextAlign = HorizontalAlignment.Right
        txtSatz2.TextAlign = HorizontalAlignment.Right
        txtTakt.TextAlign = HorizontalAlignment.Right

        Eingabezeile("Eigenes Zeichen", txtZeichen, 274)
        Eingabezeile("Nachname, Vorname", txtMandant, 274)
        Eingabezeile("Stundensatz (netto)", txtSatz1, 100)
        ' This row is placed by hand because its caption is a checkbox rather than a label. It
        ' uses the same column offsets and row step as Eingabezeile.
        chkSatz2.Text = "Zweiter Stundensatz"
        chkSatz2.SetBounds(P(16), y, P(170), P(23))
        txtSatz2.SetBounds(P(190), y, P(100), P(23))
        Me.Controls.Add(chkSatz2)
        Me.Controls.Add(txtSatz2)
        y += P(36)
        Eingabezeile("Zeittakt: je angefangene Min.", txtTakt, 50)

        hwHilfe.Text = "Hinweise zum Ausfüllen"
        hwHilfe.Hinweistitel = "Stundensatz und Zeittakt"
        hwHilfe.Hinweistext = HilfeText
        ' The bottom row is positioned from ClientSize, so it follows the taller height used for a
        ' new matter.
        hwHilfe.SetBounds(P(16), ClientSize.Height - P(44), P(190), P(24))

        btnOK.Text = "&Speichern"
        btnOK.Hauptschaltflaeche = True
        btnOK.SetBounds(P(224), ClientSize.Height - P(48), P(120), P(32))
        btnAbbrechen.Text = "Abbrechen"
        btnAbbrechen.SetBounds(P(350), ClientSize.Height - P(48), P(114), P(32))
        ' Cancelling closes the dialog without reaching btnOK_Click, so Verfahren is not written.
        btnAbbrechen.DialogResult = DialogResult.Cancel

        Me.Controls.AddRange({hwHilfe, btnOK, btnAbbrechen})

        Me.CancelButton = btnAbbrechen
        Me.AcceptButton = btnOK

        txtZeichen.Text = Verfahren.Zeichen
        txtMandant.Text = Verfahren.Mandant
        ' The group-separated format parses back in btnOK_Click, because Decimal.TryParse with the
        ' current culture accepts thousands separators.
        txtSatz1.Text = Format(Verfahren.Stundensatz1, "#,##0.00")
        ' A stored second rate of 0 means switched off, so the box starts unchecked and the field
        ' starts empty and disabled.
        chkSatz2.Checked = (Verfahren.Stundensatz2 > 0)
        txtSatz2.Text = If(Verfahren.Stundensatz2 > 0, Format(Verfahren.Stundensatz2, "#,##0.00"), "")
        txtSatz2.Enabled = chkSatz2.Checked
        ' An interval of 0 is shown as an empty field, which btnOK_Click reads back as 0.
        txtTakt.Text = If(Verfahren.Takt > 0, CStr(Verfahren.Takt), "")

        '' Vorschläge: allgemeine Liste plus die vorhandenen Verfahren
        lstVorschlaege = Vorschlaege()
        ' Existing matters are appended after the general suggestions, so the coupling in
        ' Felder_koppeln prefers a general entry when both match.
        For Each objV In stand.Verfahren
            lstVorschlaege.Add(New KeyValuePair(Of String, String)(objV.Zeichen, objV.Mandant))
        Next

        '' Zeichen und Mandant koppeln: wählt man hier einen Eintrag, wird das
        '' leere andere Feld ergänzt – und umgekehrt
        Felder_koppeln(txtZeichen, txtMandant, lstVorschlaege, True)
        ' The flag decides which side of each pair a field lists and matches against: the sign
        ' field uses Key, the client field uses Value.
        Felder_koppeln(txtMandant, txtZeichen, lstVorschlaege, False)

        ' These handlers are attached even when editing, but the search box only takes user input
        ' when it was added to the form above.
        AddHandler txtSuche.TextChanged, AddressOf Treffer_zeigen
        AddHandler txtSuche.KeyDown, AddressOf txtSuche_KeyDown
        ' While the search box has focus, Enter and Escape must reach txtSuche_KeyDown to pick or
        ' close a hit, not save or cancel the dialog. Leave restores both buttons.
        AddHandler txtSuche.Enter, Sub()
                                       AcceptButton = Nothing
                                       CancelButton = Nothing
                                   End Sub
        AddHandler txtSuche.Leave, Sub()
                                       AcceptButton = btnOK
                                       CancelButton = btnAbbrechen
                                   End Sub
        AddHandler lstTreffer.Click, AddressOf Treffer_uebernehmen
        AddHandler chkSatz2.CheckedChanged, Sub() txtSatz2.Enabled = chkSatz2.Checked
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub


    '' Eintrag der Trefferliste
    Private Class clsTreffer
        ''' <summary>
        ''' ToString provides the list box text: the sign and name separated by three spaces, or
        ''' just the name when there is no sign.
        ''' </summary>
        Public Zeichen, Mandant As String
        Public Overrides Function ToString() As String
            If Zeichen <> "" Then Return Zeichen & "   " & Mandant
            Return Mandant
        End Function
    End Class

    '' Treffer nach Eingabe anzeigen; nur beim Anlegen eines neuen Verfahrens nutzt
    '' der Nutzer das Suchfeld, beim Bearbeiten sind die Daten selbst sichtbar
    Private Sub Treffer_zeigen()
        Dim strText As String = txtSuche.Text.Trim
        lstTreffer.Items.Clear()
        If strText <> "" Then
            ' A pair matches when the text occurs anywhere in either its sign or its name,
            ' ignoring case. Distinct compares whole pairs, so an identical pair from both sources
            ' appears once, while entries that differ only in case remain separate. Take caps the
            ' list at 50 hits.
            For Each v In lstVorschlaege.Where(Function(x) x.Key.IndexOf(strText, StringComparison.CurrentCultureIgnoreCase) >= 0 OrElse x.Value.IndexOf(strText, StringComparison.CurrentCultureIgnoreCase) >= 0).Distinct.Take(50)
                lstTreffer.Items.Add(New clsTreffer With {.Zeichen = v.Key, .Mandant = v.Value})
            Next
        End If
        ' An empty search or no hits hides the list.
        lstTreffer.Visible = (lstTreffer.Items.Count > 0)
        If lstTreffer.Visible Then lstTreffer.BringToFront()
    End Sub

    '' gewählten Treffer in die Felder übernehmen und für die Eingabe freigeben
    Private Sub Treffer_uebernehmen()
        ' SelectedItem is Nothing when no entry is selected, for example after a click on empty
        ' list space.
        Dim t = TryCast(lstTreffer.SelectedItem, clsTreffer)
        If t Is Nothing Then Exit Sub
        txtZeichen.Text = t.Zeichen
        txtMandant.Text = t.Mandant
        lstTreffer.Visible = False
        ' Clearing the text raises TextChanged, so Treffer_zeigen runs again and leaves the list
        ' empty and hidden.
        txtSuche.Text = ""
        If t.Zeichen = "" Then
            '' bisher nur ein Mandant: das Zeichen fehlt noch
            txtZeichen.Focus()
        Else
            txtSatz1.Focus()
        End If
    End Sub

    '' Steuerung der Treffer-Liste mit Pfeil-, Eingabe- und Escapetaste
    Private Sub txtSuche_KeyDown(sender As Object, e As KeyEventArgs)
        If Not lstTreffer.Visible Then Exit Sub
        If e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.Up Then
            ' With nothing selected the index is -1, so Down gives 0, and Up gives -2, which is
            ' clamped to 0. With three items at index 2, Down gives 3, which is clamped to 2.
            Dim neu = lstTreffer.SelectedIndex + If(e.KeyCode = Keys.Down, 1, -1)
            lstTreffer.SelectedIndex = Math.Max(0, Math.Min(lstTreffer.Items.Count - 1, neu))
            e.Handled = True
        ElseIf e.KeyCode = Keys.Enter Then
            If lstTreffer.SelectedIndex < 0 Then lstTreffer.SelectedIndex = 0
            Treffer_uebernehmen()
            e.Handled = True
            ' SuppressKeyPress keeps the Enter keystroke from also reaching the text box as a
            ' character.
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Escape Then
            lstTreffer.Visible = False
            e.Handled = True
        End If
    End Sub

    '' Auswahlliste des Feldes aus den Vorschlägen füllen; ein gewählter Eintrag
    '' ergänzt das leere andere Feld
    Private Sub Felder_koppeln(cbo As ComboBox, cboAnderes As ComboBox, lst As List(Of KeyValuePair(Of String, String)), bolZeichen As Boolean)
        ' Eigenes picks the side of a pair this field shows, and Anderes picks the other side.
        Dim Eigenes = Function(k As KeyValuePair(Of String, String)) If(bolZeichen, k.Key, k.Value)
        Dim Anderes = Function(k As KeyValuePair(Of String, String)) If(bolZeichen, k.Value, k.Key)

        ' The current text is saved before the items are added and written back afterwards, so the
        ' value loaded from Verfahren stays in the field.
        Dim strText As String = cbo.Text
        ' The list holds only non-empty values, with duplicates removed ignoring case, sorted the
        ' same way.
        cbo.Items.AddRange(lst.Select(Eigenes).Where(Function(s) s <> "").Distinct(StringComparer.CurrentCultureIgnoreCase).OrderBy(Function(s) s, StringComparer.CurrentCultureIgnoreCase).Cast(Of Object).ToArray)
        cbo.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cbo.AutoCompleteSource = AutoCompleteSource.ListItems
        cbo.Text = strText

        ' The other field is filled only when this field has text and the other field is blank. It
        ' takes the first pair in list order whose own side matches ignoring case and whose other
        ' side is not empty. For example, choosing sign "AB 12" fills an empty client field from
        ' the first pair whose Key is "ab 12" in any case.
        Dim anwenden = Sub()
                           Dim a = cbo.Text.Trim
                           If a <> "" AndAlso cboAnderes.Text.Trim = "" Then
                               For Each x In lst
                                   If String.Equals(Eigenes(x), a, StringComparison.CurrentCultureIgnoreCase) AndAlso Anderes(x) <> "" Then
                                       cboAnderes.Text = Anderes(x)
                                       Exit Sub
                                   End If
                               Next
                           End If
                       End Sub

        ' In this event the combo box Text may not yet hold the chosen item, so the fill is
        ' deferred with BeginInvoke until the selection has been applied.
        AddHandler cbo.SelectionChangeCommitted, Sub() BeginInvoke(anwenden)
        ' Leave covers values that were typed instead of picked.
        AddHandler cbo.Leave, Sub() anwenden()
    End Sub

    '' Speichern des Verfahrens.
    Private Sub btnOK_Click(sender As Object, e As EventArgs)

#Region "Eingaben prüfen"
        ' Checks stop at the first failure and focus that field. The client name is optional.
        If txtZeichen.Text.Trim = "" Then
            MsgBox("Bitte tragen Sie Ihr Zeichen ein.", MsgBoxStyle.Information, TITEL)
            txtZeichen.Focus()
            Exit Sub
        End If
        Dim satz1 As Decimal
        ' A rate of zero is accepted here. Parsing uses the current culture.
        If Not Decimal.TryParse(txtSatz1.Text, satz1) OrElse satz1 < 0 Then
            MsgBox("Bitte tragen Sie den Stundensatz als Zahl ein.", MsgBoxStyle.Information, TITEL)
            txtSatz1.Focus()
            Exit Sub
        End If
        Dim satz2 As Decimal
        If chkSatz2.Checked Then
            ' A checked second rate must be above zero, because a stored 0 means switched off.
            If Not Decimal.TryParse(txtSatz2.Text, satz2) OrElse satz2 <= 0 Then
                MsgBox("Bitte tragen Sie den zweiten Stundensatz als Zahl ein oder entfernen Sie den Haken.", MsgBoxStyle.Information, TITEL)
                txtSatz2.Focus()
                Exit Sub
            End If
        End If
        ' The interval stays 0 when the field is blank, which the help text describes as
        ' minute-exact billing.
        Dim takt As Integer
        If txtTakt.Text.Trim <> "" Then
            If Not Integer.TryParse(txtTakt.Text.Trim, takt) OrElse takt < 1 OrElse takt > 60 Then
                MsgBox("Bitte tragen Sie den Zeittakt als ganze Zahl von 1 bis 60 ein oder lassen Sie das Feld leer.", MsgBoxStyle.Information, TITEL)
                txtTakt.Focus()
                Exit Sub
            End If
        End If
        ' The warning appears only for intervals of 10 or more that differ from the stored value,
        ' so saving an already confirmed interval again does not ask twice. No is the default
        ' button.
        If takt >= 10 AndAlso takt <> Verfahren.Takt Then
            If MsgBox("Es liegen diverse Entscheidungen vor, die einen Takt von angefangenen 15 Minuten für unzulässig halten, da sie den Mandanten unangemessen benachteiligen können. Dies gilt sogar für Unternehmer (OLG Düsseldorf v. 13.01.2026 - 24 U 65/22)." & vbCrLf & vbCrLf & "Trotzdem berechnen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, TITEL) <> MsgBoxResult.Yes Then
                txtTakt.Focus()
                Exit Sub
            End If
        End If
        Dim strZeichen = txtZeichen.Text.Trim
        ' This matches other matters using the same sign. A new matter has an empty Id, so every
        ' existing matter with that sign counts. Answering Yes continues the save.
        If stand.Verfahren_mit_Zeichen(strZeichen).Exists(Function(x) x.Id <> Verfahren.Id) Then
            If MsgBox("Das Zeichen " & strZeichen & " gibt es bereits. Soll trotzdem ein weiteres Verfahren damit gespeichert werden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, TITEL) <> MsgBoxResult.Yes Then Exit Sub
        End If
#End Region

        '' Übernahme der Eingaben in das Verfahrens-Objekt und Schließen des Dialogs.
        Verfahren.Zeichen = strZeichen
        Verfahren.Mandant = txtMandant.Text.Trim
        Verfahren.Stundensatz1 = satz1
        ' Unchecking the box stores 0 and drops any earlier second rate.
        Verfahren.Stundensatz2 = If(chkSatz2.Checked, satz2, 0)
        Verfahren.Takt = takt
        ' Setting DialogResult on a modally shown form closes it.
        DialogResult = DialogResult.OK

    End Sub
End Class
