' Handles the expense, advance-payment and time-billing inputs of the cost form. Amount boxes are
' checked when they lose focus, copied into the form's double fields and reformatted, and most of
' them then call Neu_Rechnen. Advance payments are kept as clsVorschuss objects in the Tag of each
' lvVorschuss row. Every add, edit, delete or discard re-sorts the rows, re-totals them, clears
' the input fields and then calls Neu_Rechnen. Time entries go into lvZeitverguetung as formatted
' rows, which are then sorted and recalculated by helpers elsewhere in the form.
Imports System.Globalization
Imports System.Math

Partial Public Class frmStrafkosten
    Inherits Form


    ''' <summary>
    ''' Resets the travel-expense boxes, the trip list and the matching double fields together, so
    ''' Neu_Rechnen sees zeros and no leftover values.
    ''' </summary>
    Private Sub cmd7003_7006_Reiseauslagen_verwerfen_Click(sender As Object, e As EventArgs) Handles cmd7003_7006_Reiseauslagen_verwerfen.Click


        txt7003_km.Text = 0
        txt7003_Betrag.Text = 0
        txt7004_Betrag.Text = 0
        txtAbwesenheit.Text = 0
        txtReisebeschreibung.Text = ""
        lvReisekosten.Items.Clear()
        txtAbwesenheitsgeldSumme.Text = 0
        txt7006_Betrag.Text = 0

        dblFahrtkostenRA = 0
        dblAndereVerkehrsmittel = 0
        dblAbwesenheitsgeldSumme = 0
        dbl7006 = 0

        Neu_Rechnen()

    End Sub

    Private Sub txt7007_Betrag_Enter(sender As Object, e As EventArgs) Handles txt7007_Betrag.Enter
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txt7007_Betrag)


    End Sub

    Private Sub txt7007_Betrag_MouseUp(sender As Object, e As MouseEventArgs) Handles txt7007_Betrag.MouseUp

        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txt7007_Betrag)

    End Sub

    ''' <summary>
    ''' Leer_ist_null runs first, so an emptied box is tested as a number rather than failing the
    ''' check. Input is accepted when ZahlPruefen returns zero or more. Invalid input puts 0 back in
    ''' the box and returns focus, but leaves dblVersicherungsbeitraege unchanged.
    ''' </summary>
    Private Sub txt7007_Betrag_LostFocus(sender As Object, e As EventArgs) Handles txt7007_Betrag.LostFocus

        Dim T As New clsHilfsfunktionen

        Leer_ist_null(txt7007_Betrag)

        Dim s As String = txt7007_Betrag.Text

        If T.ZahlPruefen(s) >= 0 Then
            dblVersicherungsbeitraege = txt7007_Betrag.Text
            ' Reformats the accepted value with grouping and two decimals, so 1234.5 is shown as
            ' 1,234.50 in the current culture's separators.
            txt7007_Betrag.Text = Format(dblVersicherungsbeitraege, "#,##0.00")
            Neu_Rechnen()
        Else
            txt7007_Betrag.Text = 0
            txt7007_Betrag.Focus()
        End If

    End Sub

    Private Sub cmd7007_verwerfen_Click(sender As Object, e As EventArgs) Handles cmd7007_verwerfen.Click

        txt7007_Betrag.Text = "0"
        dblVersicherungsbeitraege = 0

        Neu_Rechnen()

    End Sub

    ''' <summary>
    ''' Hides the 7007 panel before opening the reason entry through Auslagen_ermitteln.
    ''' </summary>
    Private Sub cmd7007_Begruendung_Click(sender As Object, e As EventArgs) Handles cmd7007_Begruendung.Click

        fr7007.Visible = False
        Auslagen_ermitteln("Begründung")

    End Sub

    Private Sub txtSonstigeAuslagen_Steuerpflichtig_Betrag_Enter(sender As Object, e As EventArgs) Handles txtSonstigeAuslagen_Steuerpflichtig_Betrag.Enter
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtSonstigeAuslagen_Steuerpflichtig_Betrag)

    End Sub

    Private Sub txtSonstigeAuslagen_Steuerpflichtig_Betrag_MouseUp(sender As Object, e As MouseEventArgs) Handles txtSonstigeAuslagen_Steuerpflichtig_Betrag.MouseUp

        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtSonstigeAuslagen_Steuerpflichtig_Betrag)

    End Sub

    ''' <summary>
    ''' Acceptance here depends on IsNumeric, not on ZahlPruefen's result. Unlike the 7007 box,
    ''' invalid input also sets the double to 0 and calls Neu_Rechnen before focus is returned.
    ''' </summary>
    Private Sub txtSonstigeAuslagen_Steuerpflichtig_Betrag_LostFocus(sender As Object, e As EventArgs) Handles txtSonstigeAuslagen_Steuerpflichtig_Betrag.LostFocus

        Dim T As New clsHilfsfunktionen

        Leer_ist_null(txtSonstigeAuslagen_Steuerpflichtig_Betrag)

        Dim s As String = txtSonstigeAuslagen_Steuerpflichtig_Betrag.Text
        T.ZahlPruefen(s)

        If IsNumeric(s) Then
            dblSonstigesSteuerpflichtig = s
            txtSonstigeAuslagen_Steuerpflichtig_Betrag.Text = Format(dblSonstigesSteuerpflichtig, "#,##0.00")
            Neu_Rechnen()
        Else
            dblSonstigesSteuerpflichtig = 0
            txtSonstigeAuslagen_Steuerpflichtig_Betrag.Text = 0
            Neu_Rechnen()
            txtSonstigeAuslagen_Steuerpflichtig_Betrag.Focus()
        End If


    End Sub

    Private Sub txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag_Enter(sender As Object, e As EventArgs) Handles txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Enter

        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag)

    End Sub

    Private Sub txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag_MouseUp(sender As Object, e As MouseEventArgs) Handles txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.MouseUp

        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag)

    End Sub

    ''' <summary>
    ''' Follows the same pattern as the 7007 box: a negative ZahlPruefen result resets the text to 0
    ''' and keeps the previous dblSonstigesNichtSteuerpflichtig value.
    ''' </summary>
    Private Sub txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag_LostFocus(sender As Object, e As EventArgs) Handles txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.LostFocus

        Dim T As New clsHilfsfunktionen
        Leer_ist_null(txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag)

        Dim s As String = txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Text
        If T.ZahlPruefen(s) >= 0 Then
            dblSonstigesNichtSteuerpflichtig = txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Text
            txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Text = Format(dblSonstigesNichtSteuerpflichtig, "#,##0.00")
            Neu_Rechnen()
        Else
            txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Text = 0
            txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Clears both "other expense" amounts, their reason texts and the double fields, then calls
    ''' Neu_Rechnen once for all of them.
    ''' </summary>
    Private Sub cmdSonstigeAuslagen_Click(sender As Object, e As EventArgs) Handles cmdSonstigeAuslagen.Click

        txtSonstigeAuslagen_Steuerpflichtig_Betrag.Text = 0
        txtSonstigeAuslagenSteuerpflichtigBegruendung.Text = ""
        txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Text = 0
        txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.Text = ""
        dblSonstigesSteuerpflichtig = 0
        dblSonstigesNichtSteuerpflichtig = 0

        Neu_Rechnen()

    End Sub

    Private Sub cmdSonstigeAuslagen_Begruendung_Click(sender As Object, e As EventArgs) Handles cmdSonstigeAuslagen_Begruendung.Click

        frAuslagen_Sonstige.Visible = False
        Auslagen_ermitteln("Begründung")

    End Sub

    Private Sub cmdBegruendungVerwerfen_Click(sender As Object, e As EventArgs) Handles cmdBegruendungVerwerfen.Click

        txtBegruendungAuslagen.Text = ""
        strBegruendungSonstiges = ""

    End Sub

    ''' <summary>
    ''' The reason text is only copied into strBegruendungSonstiges when the panel is closed with
    ''' this button; edits made before that stay in the text box only.
    ''' </summary>
    Private Sub cmdBegruendung_Schließen_Click(sender As Object, e As EventArgs) Handles cmdBegruendung_Schließen.Click

        strBegruendungSonstiges = txtBegruendungAuslagen.Text
        frBegruendungAuslagen.Visible = False

    End Sub

    Private Sub txtVorschuss_Betrag_Enter(sender As Object, e As EventArgs) Handles txtVorschuss_Betrag.Enter
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtVorschuss_Betrag)

    End Sub

    Private Sub txtVorschuss_Betrag_MouseUp(sender As Object, e As MouseEventArgs) Handles txtVorschuss_Betrag.MouseUp
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtVorschuss_Betrag)

    End Sub
    ''' <summary>
    ''' Only normalises the box. Nothing is stored and Neu_Rechnen is not called, because an advance
    ''' counts only after Vorschuss_aus_Feldern accepts it when it is added or edited.
    ''' </summary>
    Private Sub txtVorschuss_Betrag_LostFocus(sender As Object, e As EventArgs) Handles txtVorschuss_Betrag.LostFocus
        Dim T As New clsHilfsfunktionen

        Dim s As String = txtVorschuss_Betrag.Text
        If T.ZahlPruefen(s) <= 0 Then
            ' Wenn die Eingabe keine Zahl oder eine negative Zahl ist, dann Eintrag löschen:
            txtVorschuss_Betrag.Text = 0
        End If

    End Sub

    ''' <summary>
    ''' A new clsVorschuss is filled from the input fields. Only if every check passes does it
    ''' become a row, after which the list is re-sorted and re-totalled.
    ''' </summary>
    Private Sub cmdVorschussHinzufuegen_Click(sender As Object, e As EventArgs) Handles cmdVorschussHinzufuegen.Click
        Dim v As New clsVorschuss, blnErfolg As Boolean
        blnErfolg = Vorschuss_aus_Feldern(v, "QuanoBex: Vorschuss")
        If blnErfolg Then
            lvVorschuss.Items.Add(Vorschuss_Eintrag(v))
            Vorschuss_Summe_schreiben()
        End If
    End Sub


    ''' <summary>
    ''' Checks the fields in a fixed order, and at the first failure shows a message, focuses the
    ''' offending control and returns False. v is written only after all checks pass, so a rejected
    ''' edit leaves an existing advance unchanged.
    ''' </summary>
    Private Function Vorschuss_aus_Feldern(v As clsVorschuss, strTitel As String) As Boolean
        Dim decBrutto As Decimal, decUStSatz As Decimal
        Dim cul As CultureInfo = CultureInfo.GetCultureInfo("de-DE")
        ' Parses with German number rules after removing a euro sign, so "1.234,50 €" gives
        ' 1234.50. An amount of 0 or below is rejected.
        If Not Decimal.TryParse(txtVorschuss_Betrag.Text.Replace("€", "").Trim(),
                                Globalization.NumberStyles.Number, cul, decBrutto) OrElse decBrutto <= 0 Then
            MsgBox("Bitte geben Sie den gezahlten Betrag als Zahl größer 0 ein.", MsgBoxStyle.Information,
                   strTitel)
            txtVorschuss_Betrag.Focus()
            Return False
        End If
        ' The VAT rate is read only for the remuneration type and must lie in the range 0 to under
        ' 100. For the pass-through type decUStSatz stays 0 and is never used.
        If optVorschuss_Verguetung.Checked Then
            If Not Decimal.TryParse(txtVorschuss_Satz.Text.Replace("%", "").Trim(),
                                Globalization.NumberStyles.Number, cul, decUStSatz) OrElse decUStSatz < 0 OrElse
                                decUStSatz >= 100 Then
                MsgBox("Bitte geben Sie den Umsatzsteuersatz des Vorschusses ein (z.B. 19).",
                       MsgBoxStyle.Information, strTitel)
                txtVorschuss_Satz.Focus()
                Return False
            End If
        End If
        ' An advance must be identifiable by at least one of three things: a description, an
        ' invoice number or a checked date.
        If txtVorschuss_Bezeichnung.Text.Trim = "" AndAlso txtVorschuss_Nummer.Text.Trim = "" AndAlso
                Not dtpVorschuss_Datum.Checked Then
            MsgBox(
                "Bitte geben Sie mindestens eine Bezeichnung, die Nummer der Vorschussrechnung oder das Datum an.",
                MsgBoxStyle.Information, strTitel)
            txtVorschuss_Bezeichnung.Focus()
            Return False
        End If

        v.Rechnungsnummer = txtVorschuss_Nummer.Text.Trim
        v.Datum = If(dtpVorschuss_Datum.Checked, dtpVorschuss_Datum.Value.Date, CType(Nothing, Date?))
        v.Art = If(optVorschuss_Verguetung.Checked, Vorschussart.Verguetung, Vorschussart.DurchlaufenderPosten)
        ' For a pass-through item UStSatz keeps whatever value the object already had.
        If v.Art = Vorschussart.Verguetung Then v.UStSatz = decUStSatz
        ' Rounds to cents, so a parsed 1234.567 is stored as 1234.57.
        v.Brutto = Math.Round(decBrutto, 2)
        v.Bezeichnung = txtVorschuss_Bezeichnung.Text.Trim
        ' If the description is blank, the suggestion built from number and date is used, so every
        ' stored advance has a description.
        If v.Bezeichnung = "" Then v.Bezeichnung = Vorschuss_Vorschlag()
        Return True

    End Function


    ''' <summary>
    ''' Builds the default description from the optional parts. With only number 17 entered it
    ''' returns "Vorschuss gem. Rechnung Nr. 17"; with nothing entered it returns just "Vorschuss".
    ''' </summary>
    Private Function Vorschuss_Vorschlag() As String
        Dim strBez As String = "Vorschuss"
        If txtVorschuss_Nummer.Text.Trim <> "" Then strBez &= " gem. Rechnung Nr. " & txtVorschuss_Nummer.Text.Trim
        If dtpVorschuss_Datum.Checked Then strBez &= " vom " & dtpVorschuss_Datum.Value.ToString("dd.MM.yyyy")
        Return strBez
    End Function

    ''' <summary>
    ''' Refreshes the hint in the description box whenever the number or date changes. The bare
    ''' "Vorschuss" result is swapped for a sample pattern, so an empty form shows an example
    ''' instead.
    ''' </summary>
    Private Sub Vorschuss_Vorschlag_anzeigen() Handles txtVorschuss_Nummer.TextChanged,
        dtpVorschuss_Datum.ValueChanged
        Dim strBez As String = Vorschuss_Vorschlag()
        If strBez = "Vorschuss" Then strBez = "z. B. Vorschuss gem. Rechnung Nr. … vom …"
        Hinweistext_setzen(txtVorschuss_Bezeichnung, strBez)
    End Sub


    ''' <summary>
    ''' Column order is description, gross amount, date, invoice number and type.
    ''' Vorschuss_Summe_schreiben and Vorschuss_von read the amount back from SubItems(1), so that
    ''' position must not move.
    ''' </summary>
    Private Function Vorschuss_Eintrag(v As clsVorschuss) As ListViewItem
        Dim it As New ListViewItem(v.Bezeichnung)
        With it.SubItems
            .Add(Format(v.Brutto, "#,##0.00"))
            .Add(If(v.Datum.HasValue, v.Datum.Value.ToString("dd.MM.yyyy"), ""))
            .Add(v.Rechnungsnummer)
            ' A rate of 19 is shown as "USt. 19 %" and 7.5 keeps its one decimal. Pass-through
            ' items show a fixed label instead.
            .Add(If(v.Art = Vorschussart.Verguetung, "USt. " & Format(v.UStSatz, "0.##") & " %",
                    "durchl. Posten"))
        End With
        ' The row keeps its clsVorschuss so editing, totalling and Vorschuesse work with the
        ' object and not with parsed text.
        it.Tag = v
        Return it
    End Function

    ''' <summary>
    ''' Sorts rows with a date first, by date, and undated rows last. Because LINQ ordering is
    ''' stable, undated rows keep their entry order.
    ''' </summary>
    Private Sub Vorschuesse_ordnen()
        Dim lv As New List(Of ListViewItem)
        For Each item As ListViewItem In lvVorschuss.Items
            lv.Add(item)
        Next
        Dim newLV As List(Of ListViewItem) =
                (From it As ListViewItem In lv Order By If(Vorschuss_von(it).Datum.HasValue, 0, 1),
                                                        Vorschuss_von(it).Datum.GetValueOrDefault).ToList
        ' SequenceEqual compares the row references, so the list is only cleared and refilled when
        ' the order actually changed.
        If Not newLV.SequenceEqual(lv) Then
            lvVorschuss.BeginUpdate()
            lvVorschuss.Items.Clear()
            lvVorschuss.Items.AddRange(newLV.ToArray)
            lvVorschuss.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Returns the inputs to their defaults: no number, unchecked date, remuneration type, the
    ''' form's default VAT rate and amount 0. Calling Vorschuss_Vorschlag_anzeigen at the end
    ''' restores the description hint.
    ''' </summary>
    Private Sub Vorschuss_Felder_leeren()
        txtVorschuss_Bezeichnung.Text = ""
        txtVorschuss_Nummer.Text = ""
        dtpVorschuss_Datum.Value = Date.Today
        dtpVorschuss_Datum.Checked = False
        optVorschuss_Verguetung.Checked = True
        txtVorschuss_Satz.Text = Format(dblUmsatzsteuersatz, "0.##")
        txtVorschuss_Betrag.Text = 0
        Vorschuss_Vorschlag_anzeigen()
    End Sub

    ''' <summary>
    ''' Each fixed column is sized to the text width of a sample value in the list's font. The
    ''' description column takes the remaining client width minus 2, but never less than Px(100).
    ''' </summary>
    Private Sub Vorschuss_Spalten_anpassen() Handles lvVorschuss.ClientSizeChanged
        Dim _lvFont As Font = lvVorschuss.Font
        Dim kx As Func(Of String, Integer) = Function(s As String) _lvFont.Str_Bm(s).Width
        ColumnHeaderVDatum.Width = kx("00.00.0000")
        ColumnHeaderVNummer.Width = Max(kx("Rg.-Nr."), kx("000/00"))
        ColumnHeaderVArt.Width = kx("durchl. Posten")
        ColumnHeader6.Width = kx("000.000,00")
        Dim pwBez As Integer = lvVorschuss.ClientSize.Width - _
                ColumnHeaderVDatum.Width - ColumnHeaderVNummer.Width - ColumnHeaderVArt.Width -
                ColumnHeader6.Width - 2
        ColumnHeader5.Width = Max(Px(100), pwBez)
    End Sub

    ''' <summary>
    ''' The rate box is enabled only for the remuneration type, matching Vorschuss_aus_Feldern,
    ''' which reads the rate only in that case.
    ''' </summary>
    Private Sub optVorschuss_Verguetung_CheckedChanged(sender As Object, e As EventArgs) _
        Handles optVorschuss_Verguetung.CheckedChanged
        txtVorschuss_Satz.Enabled = optVorschuss_Verguetung.Checked
    End Sub

    ''' <summary>
    ''' The order of steps matters. Rows are sorted first, then the displayed amounts are added up,
    ''' the input fields are cleared and Neu_Rechnen is called. Rows of 1000 and 250.5 give a total
    ''' shown as 1,250.50.
    ''' </summary>
    Private Sub Vorschuss_Summe_schreiben()
        Dim i As Integer = Nothing
        Dim lItem As New ListViewItem
        Vorschuesse_ordnen()
        i = 0
        dblVorschuss_Summe = 0
        For i = 0 To lvVorschuss.Items.Count - 1
            lItem = lvVorschuss.Items(i)
            ' The formatted text in the amount column is converted implicitly to Double for the
            ' sum.
            dblVorschuss_Summe = dblVorschuss_Summe + lItem.SubItems(1).Text
            lItem = Nothing
        Next
        txtVorschuss_Summe.Text = Format(dblVorschuss_Summe, "#,##0.00")

        Vorschuss_Felder_leeren()

        Neu_Rechnen()
    End Sub

    ''' <summary>
    ''' Edits the first selected advance in place. The existing Tag object is passed to
    ''' Vorschuss_aus_Feldern and changed only if validation passes. The row is then rebuilt at the
    ''' same index and re-sorted by the totalling step.
    ''' </summary>
    Private Sub cmdVorschussAendern_Click(sender As Object, e As EventArgs) _
        Handles cmdVorschussAendern.Click
        Dim k As Integer
        If lvVorschuss.SelectedItems.Count > 0 Then
            k = lvVorschuss.SelectedItems(0).Index
        Else
            MsgBox("Es ist kein Vorschuss markiert.", MsgBoxStyle.Information,
                   "QuanoBex: Vorschüsse bearbeiten")
            Exit Sub
        End If
        Dim v As clsVorschuss = Vorschuss_von(lvVorschuss.Items(k))
        If Vorschuss_aus_Feldern(v, "QuanoBex: Vorschuss bearbeiten") Then
            lvVorschuss.Items(k) = Vorschuss_Eintrag(v)
            Vorschuss_Summe_schreiben()
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first selected row. The re-total also clears the input fields.
    ''' </summary>
    Private Sub cmdVorschussLoeschen_Click(sender As Object, e As EventArgs) Handles cmdVorschussLoeschen.Click
        If lvVorschuss.SelectedItems.Count > 0 Then
            lvVorschuss.SelectedItems(0).Remove()
        Else
            MsgBox("Es ist kein Vorschuss markiert.", MsgBoxStyle.Information,
                   "QuanoBex: Vorschuss löschen")
            Exit Sub
        End If
        Vorschuss_Summe_schreiben()
    End Sub

    ''' <summary>
    ''' With the list empty, the total becomes 0 and Neu_Rechnen runs as well.
    ''' </summary>
    Private Sub cmdVorschuesse_verwerfen_Click(sender As Object, e As EventArgs) _
        Handles cmdVorschuesse_verwerfen.Click
        If lvVorschuss.Items.Count > 0 Then lvVorschuss.Items.Clear()
        Vorschuss_Summe_schreiben()
    End Sub

    ''' <summary>
    ''' Loads the activated advance back into the input fields for editing with the change button.
    ''' </summary>
    Private Sub lvVorschuss_ItemActivate(sender As Object, e As EventArgs) Handles lvVorschuss.ItemActivate
        Dim v As clsVorschuss = Vorschuss_von(lvVorschuss.SelectedItems(0))
        txtVorschuss_Bezeichnung.Text = v.Bezeichnung
        txtVorschuss_Nummer.Text = v.Rechnungsnummer
        ' An undated advance shows today's date in the picker but leaves it unchecked, so it stays
        ' undated if saved again.
        dtpVorschuss_Datum.Value = v.Datum.GetValueOrDefault(Date.Today)
        dtpVorschuss_Datum.Checked = v.Datum.HasValue
        If v.Art = Vorschussart.Verguetung Then optVorschuss_Verguetung.Checked = True Else _
            optVorschuss_Durchlaufend.Checked = True
        ' Pass-through items have no rate of their own, so the form's default VAT rate is
        ' prefilled in case the type is switched.
        txtVorschuss_Satz.Text = Format(If(v.Art = Vorschussart.Verguetung, v.UStSatz, CDec(dblUmsatzsteuersatz)),
                                        "0.##")
        txtVorschuss_Betrag.Text = Format(v.Brutto, "#,##0.00")
    End Sub

    ''' <summary>
    ''' Rows without a clsVorschuss in their Tag get one built from the displayed description and
    ''' amount, using the default rate, and it is stored back in the Tag. Later calls therefore
    ''' return the same object.
    ''' </summary>
    Private Function Vorschuss_von(it As ListViewItem) As clsVorschuss
        Dim v As clsVorschuss = TryCast(it.Tag, clsVorschuss)
        If v Is Nothing Then
            v = New clsVorschuss With {.Bezeichnung = it.Text, .Brutto = CDec(it.SubItems(1).Text),
                                       .UStSatz = dblUmsatzsteuersatz}
            it.Tag = v
        End If
        Return v
    End Function

    ''' <summary>
    ''' Returns the advances in the current list order, creating objects for any untagged rows as it
    ''' goes.
    ''' </summary>
    Friend Function Vorschuesse() As List(Of clsVorschuss)
        'liefert die Vorschüsse als Liste
        Dim liste As New List(Of clsVorschuss)
        For i As Integer = 0 To lvVorschuss.Items.Count - 1
            liste.Add(Vorschuss_von(lvVorschuss.Items(i)))
        Next
        Return liste
    End Function


    Private Sub txtZeitverguetung_Stunden_Enter(sender As Object, e As EventArgs) Handles _
        txtZeitverguetung_Stunden.Enter
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtZeitverguetung_Stunden)


    End Sub

    Private Sub txtZeitverguetung_Stunden_MouseUp(sender As Object, e As MouseEventArgs) Handles _
        txtZeitverguetung_Stunden.MouseUp
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtZeitverguetung_Stunden)
    End Sub

    ''' <summary>
    ''' Only a negative ZahlPruefen result is rejected; the value is neither reformatted nor stored
    ''' here.
    ''' </summary>
    Private Sub txtZeitverguetung_Stunden_LostFocus(sender As Object, e As EventArgs) Handles _
        txtZeitverguetung_Stunden.LostFocus
        Dim T As New clsHilfsfunktionen
        Dim s As String = txtZeitverguetung_Stunden.Text
        If T.ZahlPruefen(s) < 0 Then
            ' Wenn die Eingabe keine Zahl oder eine negative Zahl ist, dann Eintrag löschen:
            txtZeitverguetung_Stunden.Text = 0
            txtZeitverguetung_Stunden.Focus()
        End If

    End Sub

    Private Sub txtZeitverguetung_Minuten_Enter(sender As Object, e As EventArgs) Handles _
        txtZeitverguetung_Minuten.Enter
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtZeitverguetung_Minuten)

    End Sub

    Private Sub txtZeitverguetung_Minuten_MouseUp(sender As Object, e As MouseEventArgs) Handles _
        txtZeitverguetung_Minuten.MouseUp
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtZeitverguetung_Minuten)

    End Sub

    ''' <summary>
    ''' After the same negative-result check, a single-character entry is padded with a leading
    ''' zero, so "5" becomes "05".
    ''' </summary>
    Private Sub txtZeitverguetung_Minuten_LostFocus(sender As Object, e As EventArgs) Handles _
        txtZeitverguetung_Minuten.LostFocus

        Dim T As New clsHilfsfunktionen
        Dim vOriginal As String = txtZeitverguetung_Minuten.Text
        If T.ZahlPruefen(vOriginal) < 0 Then
            ' Wenn die Eingabe keine Zahl oder eine negative Zahl ist:
            txtZeitverguetung_Minuten.Text = 0
            txtZeitverguetung_Minuten.Focus()
            Exit Sub
        End If

        If Len(vOriginal) = 1 Then
            vOriginal = "0" & vOriginal
            txtZeitverguetung_Minuten.Text = vOriginal
        End If

    End Sub

    Private Sub txtZeitverguetung_Stundensatz_Enter(sender As Object, e As EventArgs) Handles _
        txtZeitverguetung_Stundensatz.Enter
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtZeitverguetung_Stundensatz)
    End Sub

    Private Sub txtZeitverguetung_Stundensatz_MouseUp(sender As Object, e As MouseEventArgs) Handles _
        txtZeitverguetung_Stundensatz.MouseUp
        Dim T As New clsHilfsfunktionen
        T.TextMarkieren(txtZeitverguetung_Stundensatz)
    End Sub

    ''' <summary>
    ''' Valid input is converted to Double and shown with two decimals, so 120 becomes 120.00.
    ''' </summary>
    Private Sub txtZeitverguetung_Stundensatz_LostFocus(sender As Object, e As EventArgs) Handles _
        txtZeitverguetung_Stundensatz.LostFocus
        Dim T As New clsHilfsfunktionen
        Dim s As String = txtZeitverguetung_Stundensatz.Text
        If T.ZahlPruefen(s) < 0 Then
            ' Wenn die Eingabe keine Zahl oder eine negative Zahl ist, dann Eintrag löschen:
            txtZeitverguetung_Stundensatz.Text = 0
            txtZeitverguetung_Stundensatz.Focus()
            Exit Sub
        End If
        Dim dblStundensatz As Double = txtZeitverguetung_Stundensatz.Text
        txtZeitverguetung_Stundensatz.Text = Format(dblStundensatz, "#,##0.00")
    End Sub


    ''' <summary>
    ''' Reloading the items can change the combo box text, so the typed text is saved before the
    ''' list is refilled and restored afterwards.
    ''' </summary>
    Private Sub Taetigkeiten_anzeigen()
        Dim strTaetigkeit As String = txtZeitverguetung_Beschreibung.Text ' sichern
        txtZeitverguetung_Beschreibung.BeginUpdate()
        txtZeitverguetung_Beschreibung.Items.Clear()

        txtZeitverguetung_Beschreibung.Items.AddRange(modZeitverguetung.Taetigkeiten_laden.ToArray)
        txtZeitverguetung_Beschreibung.EndUpdate()

        txtZeitverguetung_Beschreibung.Text = strTaetigkeit ' wiederherst.
    End Sub

    ''' <summary>
    ''' The current items are copied into a list that is passed to the dialog. After OK, the items
    ''' are reloaded through Taetigkeiten_laden, not from that list. Focus returns to the combo box
    ''' either way.
    ''' </summary>
    Private Sub cmdTaetigkeitenBearbeiten_Click(sender As Object, e As EventArgs) Handles _
        cmdTaetigkeitenBearbeiten.Click
        ' Tätigkeitsbeschreibungen sichern:
        Dim lstTaetigkeiten As New List(Of String)
        For Each o As Object In txtZeitverguetung_Beschreibung.Items
            lstTaetigkeiten.Add(CStr(o))
        Next

        Using dlg As New frmTaetigkeiten(lstTaetigkeiten)
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' Die bearbeitete Liste anzeigen:
                Taetigkeiten_anzeigen()
            End If
        End Using

        txtZeitverguetung_Beschreibung.Focus()
    End Sub

    ''' <summary>
    ''' For an item ending in an ellipsis, keystrokes Home and Shift+Tab are sent. BeginInvoke posts
    ''' them so they run after the combo box has finished committing the selection.
    ''' </summary>
    Private Sub txtZeitverguetung_Beschreibung_SelectionChangeCommitted(sender As Object, e As EventArgs) _
        Handles txtZeitverguetung_Beschreibung.SelectionChangeCommitted
        Dim strText As String = CStr(txtZeitverguetung_Beschreibung.SelectedItem)
        If strText IsNot Nothing AndAlso strText.EndsWith("…") Then
            Me.BeginInvoke(Sub() modMakros.Sendkeys_SendWait("{Home}+{TAB}"))
        End If
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only description blocks the entry. The row columns are description,
    ''' duration, hourly rate, amount and date.
    ''' </summary>
    Private Sub cmdZeitverguetungHinzufügen_Click(sender As Object, e As EventArgs) Handles _
        cmdZeitverguetungHinzufügen.Click
        Dim lvZ As New ListViewItem
        txtZeitverguetung_Beschreibung.Text = txtZeitverguetung_Beschreibung.Text.Trim
        If txtZeitverguetung_Beschreibung.Text = "" Then
            MsgBox("Das Feld Tätigkeitsbeschreibung ist nicht gefüllt.", MsgBoxStyle.Information,
                   "QuanoBex: Vergütungsvereinbarung")
            Exit Sub
        End If
        With lvZ
            .Text = txtZeitverguetung_Beschreibung.Text
            With .SubItems
                ' The duration is handled as minutes. For 95 minutes at a rate of 120 the row
                ' shows "1:35" and 120 × 95 / 60 = 190.00.
                Dim h As Integer = Zeitverguetung_Dauer()
                .Add(h \ 60 & ":" & Format(h Mod 60, "00"))
                .Add(Format(CDbl(txtZeitverguetung_Stundensatz.Text), "#,##0.00"))
                .Add(Format(CDbl(txtZeitverguetung_Stundensatz.Text) * h / 60, "#,##0.00"))
                .Add(Format(dtpZeitverguetung_Datum.Value, "dd.MM.yyyy"))
            End With
        End With
        lvZeitverguetung.Items.Add(lvZ)
        lvZ = Nothing

        Zeitverguetung_sortieren(lvZeitverguetung)
        'Gebühren ohne eingegebene Vergütung melden 
        Dim gebührenneben As Double = dblVerguetungsvereinbarungSumme
        Zeitverguetung_ausrechnen()
        Gebuehren_neben_Vereinbarung_melden(gebührenneben)

    End Sub

    ''' <summary>
    ''' Overwrites the first selected row with the current inputs. Unlike adding, no sum is passed
    ''' to Gebuehren_neben_Vereinbarung_melden afterwards.
    ''' </summary>
    Private Sub cmdZeitverguetungAendern_Click(sender As Object, e As EventArgs) Handles _
        cmdZeitverguetungAendern.Click
        Dim k As Integer
        If lvZeitverguetung.SelectedItems.Count > 0 Then
            k = lvZeitverguetung.SelectedItems(0).Index
        Else
            MsgBox("Es ist kein Vergütungseintrag markiert.", MsgBoxStyle.Information,
                   "QuanoBex: Zeitvergütung bearbeiten")
            Exit Sub
        End If
        txtZeitverguetung_Beschreibung.Text = txtZeitverguetung_Beschreibung.Text.Trim
        If txtZeitverguetung_Beschreibung.Text = "" Then
            MsgBox("Es ist keine Vergütungsbeschreibung eingetragen.", MsgBoxStyle.Information,
                   "QuanoBex: Zeitvergütung bearbeiten")
            Exit Sub
        End If
        lvZeitverguetung.Items(k).Text = txtZeitverguetung_Beschreibung.Text
        With lvZeitverguetung.Items(k)
            Dim h As Integer = Zeitverguetung_Dauer()
            .SubItems(1).Text = h \ 60 & ":" & Format(h Mod 60, "00")
            .SubItems(2).Text = Format(CDbl(txtZeitverguetung_Stundensatz.Text), "#,##0.00")
            .SubItems(3).Text = Format(CDbl(txtZeitverguetung_Stundensatz.Text) * h / 60, "#,##0.00 €")
            ' Rows with only four columns get a fifth one, so SubItems(4) exists before the date
            ' is written.
            If .SubItems.Count < 5 Then
                .SubItems.Add("")
            End If
            .SubItems(4).Text = Format(dtpZeitverguetung_Datum.Value, "dd.MM.yyyy")
        End With
        Zeitverguetung_sortieren(lvZeitverguetung)
        Zeitverguetung_ausrechnen()
    End Sub

End Class
