' Handles the fee-agreement part of the form: time-based fee rows, a flat fee and separately
' agreed expenses, plus the layout of that area. Every change (typing the flat fee, adding,
' changing or deleting rows, importing from time tracking, loading from file) ends in
' Zeitverguetung_ausrechnen. That method rebuilds the form-wide totals
' dblVerguetungsvereinbarungZeit, -Pauschal, -Summe and -Auslagen from the two list views, writes
' the totals and tab captions, and then calls Neu_Rechnen. Resize and tab-click handlers share
' Verguetungskarte_anpassen. It positions controls by chaining each one off an already placed one,
' so the order of its steps matters.
Imports System.Globalization

Partial Public Class frmStrafkosten
  Inherits Form

  Private Sub txtPauschalverguetung_Betrag_Enter(sender As Object, e As EventArgs) Handles txtPauschalverguetung_Betrag.Enter
    Dim HF As New clsHilfsfunktionen

    HF.TextMarkieren(Me.txtPauschalverguetung_Betrag)
  End Sub
  Private Sub txtPauschalverguetung_Betrag_MouseUp(sender As Object, e As MouseEventArgs) Handles txtPauschalverguetung_Betrag.MouseUp
    Dim HF As New clsHilfsfunktionen

    HF.TextMarkieren(Me.txtPauschalverguetung_Betrag)
  End Sub
  Private Sub txtPauschalverguetung_Betrag_LostFocus(sender As Object, e As EventArgs) Handles txtPauschalverguetung_Betrag.LostFocus
    Dim HF As New clsHilfsfunktionen
    Dim str As String = Me.txtPauschalverguetung_Betrag.Text
    Dim dblWert As Double

    ' ZahlPruefen gives a negative result for unusable input; the field is then reset to zero and
    ' keeps the focus.
    If HF.ZahlPruefen(str) < 0 Then
      Me.txtPauschalverguetung_Betrag.Focus()
      Me.txtPauschalverguetung_Betrag.Text = 0
    Else
      dblWert = CType(Me.txtPauschalverguetung_Betrag.Text, Double)
      Me.txtPauschalverguetung_Betrag.Text = Format(dblWert, "#,##0.00")

      ' The total is captured before recalculation, so Gebuehren_neben_Vereinbarung_melden
      ' receives the sum as it stood before this edit; moving this line below the next call would
      ' pass the new sum instead.
      Dim dblAuslagen As Double = dblVerguetungsvereinbarungSumme
      Call Zeitverguetung_ausrechnen()
      Call Gebuehren_neben_Vereinbarung_melden(dblAuslagen)
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds every total from scratch rather than adjusting it, so it can be called after any add,
  ''' change or delete. It reads column 3 of both list views, which must hold the row amount as text
  ''' in the current culture's number format.
  ''' </summary>
  Private Sub Zeitverguetung_ausrechnen()
    Dim intZaehler As Integer
    Dim lviZeile As New ListViewItem
    Dim dblAuslagen As Double
    Dim colZeitverguetungsvereinbarungZeile As ListViewItem

    dblVerguetungsvereinbarungSumme = 0
    dblVerguetungsvereinbarungZeit = 0
    dblVerguetungsvereinbarungPauschal = 0

    intZaehler = 0
    For intZaehler = 0 To Me.lvZeitverguetung.Items.Count - 1
      lviZeile = Me.lvZeitverguetung.Items.Item(intZaehler)
      ' CDbl parses with the current culture, matching the "#,##0.00" text written when rows are
      ' added.
      dblVerguetungsvereinbarungZeit += CDbl(lviZeile.SubItems.Item(3).Text)
      lviZeile = Nothing
    Next
    Me.txtZeitverguetung_Summe.Text = Format(dblVerguetungsvereinbarungZeit, "#,##0.00")

    dblVerguetungsvereinbarungPauschal = CType(Me.txtPauschalverguetung_Betrag.Text, Double)

    dblVerguetungsvereinbarungSumme = dblVerguetungsvereinbarungZeit + dblVerguetungsvereinbarungPauschal
    Me.txtVerguetungvereinbarungInsgesamt.Text = Format(dblVerguetungsvereinbarungSumme, "#,##0.00")

    dblAuslagen = 0
    For Each colZeitverguetungsvereinbarungZeile In Me.lvVereinbarteAuslagen.Items
      dblAuslagen += CDbl(colZeitverguetungsvereinbarungZeile.SubItems(3).Text)
    Next
    Me.txtVereinbarteAuslagen_Gesamt.Text = Format(dblAuslagen, "#,##0.00")

    ' Agreed expenses count only when some time or flat fee exists: time 300 and flat 0 with
    ' expenses 20 gives a total of 320,00, but time 0 and flat 0 with expenses 20 gives 0,00. The
    ' expenses total itself is still shown in its own field.
    dblVerguetungsvereinbarungAuslagen = If(dblVerguetungsvereinbarungSumme > 0, dblAuslagen, 0)

    ' Overwrites the total written a few lines above, now including the counted expenses.
    Me.txtVerguetungvereinbarungInsgesamt.Text = Format(dblVerguetungsvereinbarungSumme + dblVerguetungsvereinbarungAuslagen, "#,##0.00")
    Call Vereinbarung_Seiten_beschriften(dblAuslagen)

    ' Clears the entry fields for the next time row; the hourly rate field is left as it is.
    Me.txtZeitverguetung_Stunden.Text = 0
    Me.txtZeitverguetung_Minuten.Text = 0
    Me.txtZeitverguetung_Beschreibung.Text = ""

    Call Neu_Rechnen()
  End Sub
  Private Sub cmdZeitverguetungLoeschen_Click(sender As Object, e As EventArgs) Handles cmdZeitverguetungLoeschen.Click
    If Me.lvZeitverguetung.SelectedItems.Count <= 0 Then
      MsgBox("Es ist kein Vergütungseintrag markiert.", MsgBoxStyle.Information, "QuanoBex: Zeitvergütung löschen")
    Else
      ' Only the first selected row is removed; the list may allow more than one selection.
      Me.lvZeitverguetung.SelectedItems(0).Remove()
      Me.txtZeitverguetung_Beschreibung.Text = ""
      Me.txtZeitverguetung_Stunden.Text = 0
      Me.txtZeitverguetung_Minuten.Text = 0
      Me.txtZeitverguetung_Stundensatz.Text = 0
      ' Runs before the recalculation so the rate field is refilled after being set to 0 above.
      Call Stundensatz_vorschlagen()
      Call Zeitverguetung_ausrechnen()
    End If
  End Sub

  Private Sub Stundensatz_vorschlagen()
    Dim dblStundensatz As Double

    ' A default rate is filled in only when one is configured and the field is empty, unparseable
    ' or zero, so a rate the user typed is kept.
    If decStundensatz > 0 Then
      If Not Double.TryParse(Me.txtZeitverguetung_Stundensatz.Text, dblStundensatz) OrElse dblStundensatz = 0 Then
        Me.txtZeitverguetung_Stundensatz.Text = Format(decStundensatz, "#,##0.00")
      End If
    End If
  End Sub
  Private Sub Zeitverguetung_Spalten_anpassen() Handles lvZeitverguetung.ClientSizeChanged
    Dim intBreite As Integer
    Dim lstFont = lvZeitverguetung.Font
    ' Each column gets the width of its measured header or widest sample text plus 2, so headers
    ' and typical values are never cut off.
    Dim intBreiteBerechnen As Func(Of String, Integer) =
      Function(strZeichen As String) Px(TextRenderer.MeasureText(strZeichen, lstFont).Width) + 2

    ' Forces the date column to display first, whatever its position in the Columns collection.
    colZeitverguetung_Datum.DisplayIndex = 0 ' Datum als erste Spalte zeigen

    colZeitverguetung_Datum.Width = intBreiteBerechnen.Invoke("00.00.0000")
    ColumnHeader2.Width = Math.Max(intBreiteBerechnen.Invoke("Dauer"), intBreiteBerechnen.Invoke("000:00"))
    ColumnHeader3.Width = Math.Max(intBreiteBerechnen.Invoke("Stundensatz"), intBreiteBerechnen.Invoke("0.000,00"))
    ColumnHeader4.Width = Math.Max(intBreiteBerechnen.Invoke("Vergütung"), intBreiteBerechnen.Invoke("000.000,00"))

    ' Übrigen Raum der Beschreibung zuschlagen:

    intBreite = lvZeitverguetung.ClientSize.Width - colZeitverguetung_Datum.Width - ColumnHeader2.Width - ColumnHeader3.Width - ColumnHeader4.Width - 2
    ' The description column takes whatever width is left but never less than Px(100); in a narrow
    ' list this makes the columns wider than the client area.
    ColumnHeader1.Width = Math.Max(Px(100), intBreite)
  End Sub
  Private Sub VereinbarteAuslagen_Spalten_anpassen() Handles lvVereinbarteAuslagen.ClientSizeChanged
    Dim intGesamtbreite As Integer

    Dim lstFont = lvVereinbarteAuslagen.Font
    Dim intBreiteBerechnen As Func(Of String, Integer) =
      Function(strZeichen As String) Px(TextRenderer.MeasureText(strZeichen, lstFont).Width) + 2

    ' Maximalbreite der am ausgiebigsten gefüllten Spalten finden:

    colVereinbarteAuslagen_Betrag.Width = Math.Max(intBreiteBerechnen.Invoke("Betrag je Einheit"), intBreiteBerechnen.Invoke("0.000,00"))
    ' Sample strings use the German number layout with one decimal for counts and two for amounts,
    ' the same precision VereinbarteAuslagen_Zeile_hinzufuegen writes.
    colVereinbarteAuslagen_Anzahl.Width = Math.Max(intBreiteBerechnen.Invoke("Anzahl"), intBreiteBerechnen.Invoke("00.000,0"))
    colVereinbarteAuslagen_Summe.Width = Math.Max(intBreiteBerechnen.Invoke("Summe"), intBreiteBerechnen.Invoke("000.000,00"))

    ' Übrigen Raum der Bezeichnung zuschlagen:

    intGesamtbreite = lvVereinbarteAuslagen.ClientSize.Width - colVereinbarteAuslagen_Betrag.Width - colVereinbarteAuslagen_Anzahl.Width - colVereinbarteAuslagen_Summe.Width - 2
    ' As with the time list, the description column gets the remaining width with a floor of
    ' Px(100).
    colVereinbarteAuslagen_Bezeichnung.Width = Math.Max(Px(100), intGesamtbreite)
  End Sub
  Private Sub Verguetungskarte_anpassen() Handles PanelBerechnung.Resize, panelAuslagen.Resize
    Dim intGesamtbreite As Integer
    Dim intX As Integer
    Dim intAbstand As Integer
    ' lokale (!) Funktion, nimmt ein Label, um dessen Text- und Schriftbreite gemeinsam auszuwerten
    Dim intControlbreite As Func(Of Label, Integer)
    ' Places a label 16 pixels right of a control and the next control 6 pixels right of that
    ' label; these gaps are raw pixels, not passed through Px.
    Dim lblVereinbarung_schreiben As Action(Of Control, Label, Control)
    Dim sizScroll As Size

    ' Resize events also fire while the form is being built or while the card is hidden; layout
    ' runs only once a handle exists and the card is visible.
    If Me.IsHandleCreated AndAlso frVerguetungsvereinbarung.Visible Then
      ' Remembers the card's first measured width once; later resizes use it as the minimum width
      ' and as the base for the maximum.
      If intVerguetungskarteBreite = 0 Then intVerguetungskarteBreite = frVerguetungsvereinbarung.Width

      ' Oberfläche bleibt wie das Original des Vergütungstabs nur bei vergrößertem Fenster (980 statt 720),
      ' bei Bedarf: verbreitern:

      intGesamtbreite = intVerguetungskarteBreite * 980 / 720
      ' The card grows to at most 980/720 of its base width, limited by the narrower panel minus
      ' margins and a scrollbar. With base 720 and 850 available it becomes 850; with 600
      ' available it stays 720; with 1200 available it stops at 980.
      intX = Math.Min(panelAuslagen.ClientSize.Width, PanelBerechnung.ClientSize.Width) - 2 * frVerguetungsvereinbarung.Left - SystemInformation.VerticalScrollBarWidth
      frVerguetungsvereinbarung.Width = Math.Max(intVerguetungskarteBreite, Math.Min(intGesamtbreite, intX))

      ' Gesamthöhe für die Scrollbar festlegen:

      sizScroll = New Size(0, frVerguetungsvereinbarung.Bottom + Px(8))
      ' Both panels get the same scroll height, taken from the card's bottom plus a margin; each
      ' is written only when the value actually differs.
      If PanelBerechnung.AutoScrollMinSize <> sizScroll Then PanelBerechnung.AutoScrollMinSize = sizScroll
      If panelAuslagen.AutoScrollMinSize <> sizScroll Then panelAuslagen.AutoScrollMinSize = sizScroll

      ' Right edge that buttons, text boxes and toolbar are aligned to, measured in the card's
      ' client coordinates.
      intGesamtbreite = frVerguetungsvereinbarung.ClientSize.Width - lvZeitverguetung.Left
      intAbstand = Px(6)
      intControlbreite = Function(lblTest As Label) TextRenderer.MeasureText(lblTest.Text, lblTest.Font).Width + Px(6)

      tsVereinbarung.Height = Px(36)
      tsVereinbarung.Padding = New Padding(Px(3))
      tsVereinbarung.Width = intGesamtbreite - tsVereinbarung.Left

      For Each cntTemp As Panel In {pnlVereinbarungZeit, pnlVereinbarungPauschal, pnlVereinbarungAuslagen}
        cntTemp.Width = frVerguetungsvereinbarung.ClientSize.Width
      Next
      ' The total box is right-aligned first, because its label is then placed to its left using
      ' the label's measured text width.
      txtVerguetungvereinbarungInsgesamt.Left = intGesamtbreite - txtVerguetungvereinbarungInsgesamt.Width
      lblVereinbarung_insgesamt.Width = intControlbreite.Invoke(lblVereinbarung_insgesamt)
      lblVereinbarung_insgesamt.Left = txtVerguetungvereinbarungInsgesamt.Left - lblVereinbarung_insgesamt.Width - intAbstand
      cmdTaetigkeitenBearbeiten.Left = intGesamtbreite - cmdTaetigkeitenBearbeiten.Width
      hwZeitnachweis.Left = intGesamtbreite - hwZeitnachweis.Width

      ' Unterregister Pauschalvergütung und Auslagen: Radio-/Kontrollkästchen ausrichten:
      optGebuehrenvereinbarung_34.Left = optVerguetungsvereinbarung_3a.Right + Px(16)
      ' The checkbox is placed after the second option button, and that button after the first, so
      ' these three lines must stay in this order.
      chkWeitereAuslagenRVG.Top = optGebuehrenvereinbarung_34.Top
      chkWeitereAuslagenRVG.Left = optGebuehrenvereinbarung_34.Right + Px(16)

      For Each cmdTemp As Control In New Control() {cmdZeitverguetungHinzufügen, cmdZeitverguetungAendern, cmdZeitverguetungLoeschen, cmdAusZeiterfassung, cmdVereinbarteAuslagenHinzufuegen, cmdVereinbarteAuslagenAendern, cmdVereinbarteAuslagenLoeschen}
        cmdTemp.Left = intGesamtbreite - cmdTemp.Width
      Next
      For Each txtTemp As Control In New Control() {txtVereinbarung_Bezeichnung, txtPauschalverguetung_Erlaeuterung, txtVereinbarteAuslagen_Bezeichnung}
        txtTemp.Width = intGesamtbreite - txtTemp.Left
      Next

      ' Lists end 10 units left of their button column, so the buttons must be right-aligned
      ' first; the lists' own resize then triggers the column-width handlers.
      lvZeitverguetung.Width = cmdZeitverguetungHinzufügen.Left - Px(10) - lvZeitverguetung.Left
      lvVereinbarteAuslagen.Width = cmdVereinbarteAuslagenHinzufuegen.Left - Px(10) - lvVereinbarteAuslagen.Left

      ' Zeitvergütung:
      lblVereinbarung_schreiben = Sub(cntControl, lblAnfang, cntEnde)
                                    lblAnfang.Left = cntControl.Right + 16
                                    cntEnde.Left = lblAnfang.Right + 6
                                  End Sub

      ' Each call anchors on a control already placed by an earlier step. The unit label is sized
      ' and placed right after the interval box before it serves as the anchor for the hourly
      ' rate.
      lblVereinbarung_schreiben.Invoke(dtpZeitverguetung_Datum, lblZeitverguetung_Beschreibung, txtZeitverguetung_Beschreibung)
      txtZeitverguetung_Beschreibung.Width = cmdTaetigkeitenBearbeiten.Left - intAbstand - txtZeitverguetung_Beschreibung.Left
      lblVereinbarung_schreiben.Invoke(txtZeitverguetung_Minuten, lblZeitverguetung_Takt, txtZeitverguetung_Takt)
      lblZeitverguetung_TaktEinheit.Width = intControlbreite.Invoke(lblZeitverguetung_TaktEinheit)
      lblZeitverguetung_TaktEinheit.Left = txtZeitverguetung_Takt.Right + Px(2)
      lblVereinbarung_schreiben.Invoke(lblZeitverguetung_TaktEinheit, lblZeitverguetung_Stundensatz, txtZeitverguetung_Stundensatz)

      ' Vereinbarte Auslagen:
      lblVereinbarung_schreiben.Invoke(txtVereinbarteAuslagen_Betrag, lblVereinbarteAuslagen_Anzahl, txtVereinbarteAuslagen_Anzahl)
      lblVereinbarung_schreiben.Invoke(txtVereinbarteAuslagen_Anzahl, lblVereinbarteAuslagen_Summe, txtVereinbarteAuslagen_Summe)
    End If
  End Sub
  Private Sub cmdAusZeiterfassung_Click(sender As Object, e As EventArgs) Handles cmdAusZeiterfassung.Click
    ' Öffnet die Zeiterfassung als Dialog und überträgt die gewählten offenen Einträge
    ' in die Vergütungstabelle.
    Dim zsDatei As clsZeitStand
    Dim zjJournal As clsZeitJournal
    Dim dblAuslagen As Double
    Dim strDatumText As String

    ' A Nothing result means the time-tracking folder could not be reached; nothing is changed in
    ' that case.
    zsDatei = clsZeitStand.Lesen_wenn_erreichbar(strZeiterfassungPfad)
    If zsDatei Is Nothing Then
      MsgBox("Der Ordner der Zeiterfassung ist nicht erreichbar:" & vbCrLf & strZeiterfassungPfad & vbCrLf & vbCrLf &
             "Bitte prüfen Sie die Netzverbindung.", MsgBoxStyle.Exclamation, "QuanoBex: Aus Zeiterfassung übernehmen")
      Exit Sub
    End If

    Using frmUebernahme As New frmZeitUebernahme(zsDatei, txtGeschaeftszeichen.Text)
      ' The dialog is checked for open entries before it is shown, so an empty selection dialog
      ' never appears.
      If Not frmUebernahme.Hat_Eintraege Then
        MsgBox("In der Zeiterfassung gibt es keine offenen Einträge.", MsgBoxStyle.Information, "QuanoBex: Aus Zeiterfassung übernehmen")
        Exit Sub
      End If
      If frmUebernahme.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

      ' Journal mit dem Stand arbeiten, der im Dialog angezeigt wurde.
      zjJournal = New clsZeitJournal(strZeiterfassungPfad, Environment.UserName)
      zjJournal.Stand_beachten(zsDatei)

      strDatumText = "Rechnung vom " & Format(Date.Today, "dd.MM.yyyy")
      If txtGeschaeftszeichen.Text.Trim() <> "" Then
        strDatumText &= " (" & txtGeschaeftszeichen.Text.Trim() & ")"
      End If

      ' Jede Übertragung läuft einzeln in die Zeiterfassung. Die nicht übertragenen
      ' Einträge bleiben für eine spätere Übernahme offen.
      For Each clsEintrag As clsZeitEintrag In frmUebernahme.Auswahl
        ' A row is added only after its transfer succeeded, so the list never shows an entry that
        ' is still open in time tracking.
        Dim lviZeile As ListViewItem
        Try
          zjJournal.Eintrag_uebertragen(clsEintrag.Id, strDatumText)
        Catch clsOhneSchreibrechte As clsZeitNichtGespeichert
          MsgBox("Die Übernahme wurde abgebrochen, weil der Ordner der Zeiterfassung nicht erreichbar ist:" & vbCrLf & strZeiterfassungPfad & vbCrLf & vbCrLf &
                 "Bereits übernommene Einträge stehen in der Rechnung, die übrigen bleiben in der Zeiterfassung offen.", MsgBoxStyle.Exclamation, "QuanoBex: Aus Zeiterfassung übernehmen")
          ' Ends the loop only; rows added so far stay, and the sort, recalculation and report
          ' below still run.
          Exit For
        End Try

        ' Column order matters: 0 activity, 1 duration, 2 rate, 3 amount, 4 date.
        ' Zeitverguetung_ausrechnen sums column 3.
        lviZeile = New ListViewItem(If(clsEintrag.Taetigkeit <> "", clsEintrag.Taetigkeit, "(ohne Tätigkeit)"))
        ' Minutes are shown as hours and two-digit minutes: 135 gives "2:15", 600 gives "10:00".
        lviZeile.SubItems.Add(CStr(clsEintrag.AbrechenbareMinuten \ 60) & ":" & Format(clsEintrag.AbrechenbareMinuten Mod 60, "00"))
        lviZeile.SubItems.Add(Format(clsEintrag.Stundensatz, "#,##0.00"))
        lviZeile.SubItems.Add(Format(clsEintrag.Betrag, "#,##0.00"))
        lviZeile.SubItems.Add(Format(clsEintrag.Datum, "dd.MM.yyyy"))
        lvZeitverguetung.Items.Add(lviZeile)
      Next
    End Using

    Call Zeitverguetung_sortieren(lvZeitverguetung)

    ' As in the flat-fee handler, the old total is captured before recalculation and then
    ' reported.
    dblAuslagen = dblVerguetungsvereinbarungSumme
    Call Zeitverguetung_ausrechnen()
    Call Gebuehren_neben_Vereinbarung_melden(dblAuslagen)
  End Sub
  ''' <summary>
  ''' Shared handler for the three toolbar buttons: the clicked one becomes the only checked button,
  ''' and its panel the only visible one.
  ''' </summary>
  Private Sub Vereinbarung_Seite_zeigen(sender As Object, e As EventArgs) Handles tsbVereinbarungZeit.Click, tsbVereinbarungPauschal.Click, tsbVereinbarungAuslagen.Click
    tsbVereinbarungZeit.Checked = (sender Is tsbVereinbarungZeit)
    tsbVereinbarungPauschal.Checked = (sender Is tsbVereinbarungPauschal)
    tsbVereinbarungAuslagen.Checked = (sender Is tsbVereinbarungAuslagen)

    pnlVereinbarungZeit.Visible = tsbVereinbarungZeit.Checked
    pnlVereinbarungPauschal.Visible = tsbVereinbarungPauschal.Checked
    pnlVereinbarungAuslagen.Visible = tsbVereinbarungAuslagen.Checked
    ' Relayout so the newly visible panel gets its width and aligned controls.
    Call Verguetungskarte_anpassen()
  End Sub
  Private Sub Vereinbarung_Seiten_beschriften(dblAuslagen As Double)
    ' A caption gets the amount appended only when it is above zero: 1234.5 gives "Zeitvergütung
    ' 1.234,50 €" in a German culture, while 0 leaves the plain name.
    Dim ausEintrag As Func(Of String, Double, String) =
      Function(strName, dblBetrag) If(dblBetrag > 0, strName & " " & Format(dblBetrag, "#,##0.00 €"), strName)

    tsbVereinbarungZeit.Text = ausEintrag.Invoke("Zeitvergütung", dblVerguetungsvereinbarungZeit)
    tsbVereinbarungPauschal.Text = ausEintrag.Invoke("Pauschalvergütung", dblVerguetungsvereinbarungPauschal)
    tsbVereinbarungAuslagen.Text = ausEintrag.Invoke("Abweichende Auslagen", dblAuslagen)
  End Sub

  ''' <summary>
  ''' Empty or non-numeric text gives 0 because TryParse then sets its output to 0; negative values
  ''' are also clamped to 0.
  ''' </summary>
  Friend Function Zeittakt() As Integer
    Dim intTakt As Integer

    Integer.TryParse(Me.txtZeitverguetung_Takt.Text.Trim(), intTakt)
    Return Math.Max(intTakt, 0)
  End Function
  Private Function Zeitverguetung_Dauer() As Integer
    ' Val reads only the leading number of each field, so "1" hours and "20" minutes give 80
    ' minutes, which are passed with the current interval to ZeittaktMinuten.
    Return ZeittaktMinuten(CInt(Val(Me.txtZeitverguetung_Stunden.Text)) * 60 + CInt(Val(Me.txtZeitverguetung_Minuten.Text)), Zeittakt())
  End Function
  Private Sub txtZeitverguetung_Takt_Leave(sender As Object, e As EventArgs) Handles txtZeitverguetung_Takt.Leave
    Const strTaktHinweis As String =
      "Es liegen diverse Entscheidungen vor, die einen Takt von angefangenen 15 Minuten für unzulässig halten, " &
      "da sie den Mandanten unangemessen benachteiligen können. Dies gilt sogar für Unternehmer (OLG Düsseldorf v. " &
      "13.01.2026 - 24 U 65/22)." & vbCrLf & vbCrLf &
      "Trotzdem berechnen?"
    Dim strEingabe As String
    Dim intTakt As Integer

    ' An empty field is allowed and also clears the remembered confirmation, so any later interval
    ' of 10 or more is asked about again.
    strEingabe = Me.txtZeitverguetung_Takt.Text.Trim()
    If strEingabe = "" Then
      intTaktBestaetigt = 0
      Exit Sub
    End If

    ' Only whole numbers from 1 to 60 are accepted; anything else clears the field after the
    ' notice.
    If Not Integer.TryParse(strEingabe, intTakt) OrElse
       intTakt < 1 OrElse intTakt > 60 Then
      MsgBox("Bitte tragen Sie den Zeittakt als ganze Zahl von 1 bis 60 ein oder lassen Sie das Feld leer.",
             MsgBoxStyle.Information, "QuanoBex: Zeittakt")
      Me.txtZeitverguetung_Takt.Text = ""
      Exit Sub
    End If

    ' Ein Takt ab 10 Minuten kann, vor allem wenn er die Arbeitszeit auf 15 Minuten aufrundet,
    ' den Mandanten unangemessen benachteiligen – einmal je Takt-Einstellung bestätigen lassen:
    If intTakt >= 10 AndAlso intTakt <> intTaktBestaetigt Then
      ' The default button is the second one (No), so pressing Enter declines. Declining clears
      ' the field instead of keeping the value.
      If MsgBox(strTaktHinweis, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "QuanoBex: Zeittakt") <> MsgBoxResult.Yes Then
        Me.txtZeitverguetung_Takt.Text = ""
        Exit Sub
      End If
    End If
    ' Remembering the confirmed value stops repeated prompts: after confirming 15, leaving the
    ' field with 15 again asks nothing, while switching to 6 and back to 15 asks again.
    intTaktBestaetigt = intTakt
  End Sub
  Private Shared Function Zahl_lesen(strText As String, ByRef decZahl As Decimal) As Boolean
    ' Strips the euro sign and parses with the current culture, so "1.234,50 €" reads as 1234.50
    ' under German settings. Negative numbers return False, but the parsed value stays in decZahl.
    Return Decimal.TryParse(strText.Replace("€", "").Trim(), NumberStyles.Number, CultureInfo.CurrentCulture, decZahl) AndAlso decZahl >= 0
  End Function
  ''' <summary>
  ''' Live preview while typing: the sum is shown only when both fields parse, otherwise it is
  ''' blanked.
  ''' </summary>
  Private Sub VereinbarteAuslagen_Summe_anzeigen() Handles txtVereinbarteAuslagen_Betrag.TextChanged, txtVereinbarteAuslagen_Anzahl.TextChanged
    Dim decBetrag As Decimal, decAnzahl As Decimal

    If Zahl_lesen(Me.txtVereinbarteAuslagen_Betrag.Text, decBetrag) AndAlso
       Zahl_lesen(Me.txtVereinbarteAuslagen_Anzahl.Text, decAnzahl) Then
      Me.txtVereinbarteAuslagen_Summe.Text = Format(VereinbarteAuslage(decBetrag, decAnzahl), "#,##0.00")
    Else
      Me.txtVereinbarteAuslagen_Summe.Text = ""
    End If
  End Sub
  Private Function VereinbarteAuslagen_Eingabe(ByRef decBetrag As Decimal, ByRef decAnzahl As Decimal) As Boolean
    ' The trimmed name is written back into the field, so callers that later read the field get
    ' the trimmed text.
    Me.txtVereinbarteAuslagen_Bezeichnung.Text = Me.txtVereinbarteAuslagen_Bezeichnung.Text.Trim()

    If Me.txtVereinbarteAuslagen_Bezeichnung.Text = "" Then
      MsgBox("Bitte tragen Sie eine Bezeichnung ein.", MsgBoxStyle.Information, "QuanoBex: Vereinbarte Auslagen")
      Me.txtVereinbarteAuslagen_Bezeichnung.Focus()
      Return False
    End If
    ' Zero is rejected as well as negative or unparseable input; the focus goes to the first bad
    ' field and later fields are not checked.
    If Not Zahl_lesen(Me.txtVereinbarteAuslagen_Betrag.Text, decBetrag) OrElse decBetrag = 0 Then
      MsgBox("Bitte tragen Sie den Betrag je Einheit als Zahl ein (z. B. 0,50).", MsgBoxStyle.Information, "QuanoBex: Vereinbarte Auslagen")
      Me.txtVereinbarteAuslagen_Betrag.Focus()
      Return False
    End If
    If Not Zahl_lesen(Me.txtVereinbarteAuslagen_Anzahl.Text, decAnzahl) OrElse decAnzahl = 0 Then
      MsgBox("Bitte tragen Sie die Anzahl als Zahl ein (z. B. 120).", MsgBoxStyle.Information, "QuanoBex: Vereinbarte Auslagen")
      Me.txtVereinbarteAuslagen_Anzahl.Focus()
      Return False
    End If
    Return True
  End Function
  Private Sub VereinbarteAuslagen_Felder_leeren()
    Me.txtVereinbarteAuslagen_Bezeichnung.Text = ""
    Me.txtVereinbarteAuslagen_Betrag.Text = ""
    Me.txtVereinbarteAuslagen_Anzahl.Text = ""
  End Sub
  ''' <summary>
  ''' Keep these formats in step with cmdVereinbarteAuslagenAendern_Click: amounts show 2 to 4
  ''' decimals (0,125 stays 0,125), counts up to 2, and column 3 holds the total that
  ''' Zeitverguetung_ausrechnen sums.
  ''' </summary>
  Private Sub VereinbarteAuslagen_Zeile_hinzufuegen(strBezeichnung As String, decBetrag As Decimal, decAnzahl As Decimal)
    Dim lviZeile As ListViewItem = Me.lvVereinbarteAuslagen.Items.Add(strBezeichnung)
    lviZeile.SubItems.Add(Format(decBetrag, "#,##0.00##"))
    lviZeile.SubItems.Add(Format(decAnzahl, "#,##0.##"))
    lviZeile.SubItems.Add(Format(VereinbarteAuslage(decBetrag, decAnzahl), "#,##0.00"))
  End Sub
  Private Sub cmdVereinbarteAuslagenHinzufuegen_Click(sender As Object, e As EventArgs) Handles cmdVereinbarteAuslagenHinzufuegen.Click
    Dim decBetrag As Decimal, decAnzahl As Decimal

    If VereinbarteAuslagen_Eingabe(decBetrag, decAnzahl) Then
      ' alles richtig eingegeben – jetzt übernehmen:
      VereinbarteAuslagen_Zeile_hinzufuegen(Me.txtVereinbarteAuslagen_Bezeichnung.Text, decBetrag, decAnzahl)
      Call VereinbarteAuslagen_Felder_leeren()
      Call Zeitverguetung_ausrechnen()
    End If
  End Sub
  Private Sub cmdVereinbarteAuslagenAendern_Click(sender As Object, e As EventArgs) Handles cmdVereinbarteAuslagenAendern.Click
    Dim lviZeile As ListViewItem
    Dim decBetrag As Decimal, decAnzahl As Decimal

    If Me.lvVereinbarteAuslagen.SelectedItems.Count = 0 Then
      MsgBox("Es ist kein Eintrag markiert.", MsgBoxStyle.Information, "QuanoBex: Vereinbarte Auslagen")
    ElseIf VereinbarteAuslagen_Eingabe(decBetrag, decAnzahl) Then
      ' alles richtig eingegeben – jetzt übernehmen:
      lviZeile = Me.lvVereinbarteAuslagen.SelectedItems(0)
      ' Overwrites the selected row in place with the same column layout and formats as a new row.
      lviZeile.Text = Me.txtVereinbarteAuslagen_Bezeichnung.Text
      lviZeile.SubItems(1).Text = Format(decBetrag, "#,##0.00##")
      lviZeile.SubItems(2).Text = Format(decAnzahl, "#,##0.##")
      lviZeile.SubItems(3).Text = Format(VereinbarteAuslage(decBetrag, decAnzahl), "#,##0.00")
      Call VereinbarteAuslagen_Felder_leeren()
      Call Zeitverguetung_ausrechnen()
    End If
  End Sub
  Private Sub cmdVereinbarteAuslagenLoeschen_Click(sender As Object, e As EventArgs) Handles cmdVereinbarteAuslagenLoeschen.Click
    If Me.lvVereinbarteAuslagen.SelectedItems.Count = 0 Then
      MsgBox("Es ist kein Eintrag markiert.", MsgBoxStyle.Information, "QuanoBex: Vereinbarte Auslagen")
    Else
      Me.lvVereinbarteAuslagen.SelectedItems(0).Remove()
      Call VereinbarteAuslagen_Felder_leeren()
      Call Zeitverguetung_ausrechnen()
    End If
  End Sub
  ''' <summary>
  ''' Copies the activated row back into the input fields for editing; setting amount and count
  ''' raises TextChanged, which recomputes the sum field, so column 3 is not copied.
  ''' </summary>
  Private Sub lvVereinbarteAuslagen_ItemActivate(sender As Object, e As EventArgs) Handles lvVereinbarteAuslagen.ItemActivate
    Dim lviZeile As ListViewItem
    lviZeile = Me.lvVereinbarteAuslagen.SelectedItems(0)
    Me.txtVereinbarteAuslagen_Bezeichnung.Text = lviZeile.Text
    Me.txtVereinbarteAuslagen_Betrag.Text = lviZeile.SubItems(1).Text
    Me.txtVereinbarteAuslagen_Anzahl.Text = lviZeile.SubItems(2).Text
    lviZeile = Nothing
  End Sub
  Private Sub chkWeitereAuslagenRVG_CheckedChanged(sender As Object, e As EventArgs) Handles chkWeitereAuslagenRVG.CheckedChanged
    ' While the form has no window handle yet, a change of Checked skips the recalculation.
    If Me.IsHandleCreated Then Call Neu_Rechnen()
  End Sub
  ''' <summary>
  ''' Reads from an open file number: a line "flag|interval", a line with the row count, then three
  ''' lines per row (name, amount, count). It returns the next line so the caller can keep reading.
  ''' </summary>
  Private Function VereinbarteAuslagen_lesen(intDateinummer As Short) As String
    Dim strTeile() As String
    Dim intZeilen As Integer
    Dim intZaehler As Integer
    Dim strBezeichnung As String
    Dim decBetrag As Decimal, decAnzahl As Decimal

    strTeile = LineInput(intDateinummer).Split("|"c)
    ' "1|15" checks the box and sets the interval to 15; a line of just "0" leaves the interval
    ' empty.
    Me.chkWeitereAuslagenRVG.Checked = (strTeile(0) = "1")
    ' Zeittakt – bei älteren Vereinbarungen ist noch kein Takt festgehalten:
    Me.txtZeitverguetung_Takt.Text = If(strTeile.Length > 1, strTeile(1), "")
    ' A loaded interval counts as already confirmed, so leaving the field does not prompt for it
    ' again.
    intTaktBestaetigt = Zeittakt()

    intZeilen = LineInput(intDateinummer)

    For intZaehler = 1 To intZeilen
      strBezeichnung = LineInput(intDateinummer)
      ' The return value is ignored, so a line that does not parse is added with the value
      ' TryParse left, 0 when parsing fails.
      Call Zahl_lesen(LineInput(intDateinummer), decBetrag)
      Call Zahl_lesen(LineInput(intDateinummer), decAnzahl)
      Call VereinbarteAuslagen_Zeile_hinzufuegen(strBezeichnung, decBetrag, decAnzahl)
    Next

    ' The totals are rebuilt only once, after all rows have been added.
    Zeitverguetung_ausrechnen()

    Return LineInput(intDateinummer)
  End Function
End Class
