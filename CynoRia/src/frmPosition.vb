' Dialog for editing one fee entry. The constructor takes the fee label, the range text and the
' current rate, value and amount, each with a flag that enables its field; it keeps trimmed copies
' of the old values and lays out every control in sizes scaled by P. Until the caller passes
' callbacks through Erhoehung_einrichten and Anrechnung_einrichten, the increase area and the
' deduction area stay disabled, because the constructor sets both up as not possible. While the
' dialog is open, grid edits are previewed row by row, and deductions are captured through the
' callback. OK checks the changed fields and then each increase row before it returns
' DialogResult.OK; the caller then reads the values and the ...Geaendert properties.
Option Strict Off
Option Explicit On

''' <summary>
''' Position bearbeiten: Gebührensatz, Gegenstandswert und Betrag ändern,
''' dazu Erhöhungen nach Nr. 1008 VV und Anrechnungen auf die Gebühr erfassen.
''' </summary>
Public Class frmPosition

    ''' <summary>
    ''' Working list of deduction entries, each pairing the input with its result. Its order matches
    ''' the entries in lstAnrechnung, so a list box index can be used directly as an index into this
    ''' list.
    ''' </summary>
    Private ReadOnly lstAnrechnungen As New List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis))
    ''' <summary>
    ''' Capture callback: it gets the entry being edited (Nothing for a new one) and the sum already
    ''' deducted from the whole fee. It returns the new pair, or Nothing when the capture is
    ''' abandoned.
    ''' </summary>
    Private fnAnrechnungErfassen As Func(Of clsAnrechnungseingabe, Decimal, Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis))
    ''' <summary>
    ''' Set to True by every successful capture or removal, without comparing contents. Editing an
    ''' entry back to its old values therefore still counts as a change.
    ''' </summary>
    Private bolAnrechnungGeaendert As Boolean
    ''' <summary>
    ''' When True, btnOK_Click accepts an empty value field in place of a positive number.
    ''' </summary>
    Private ReadOnly bolWertLeerErlaubt As Boolean
    ''' <summary>
    ''' Trimmed starting values. The Geaendert properties compare the current trimmed text against
    ''' them.
    ''' </summary>
    Private ReadOnly strSatzAlt As String
    Private ReadOnly strWertAlt As String
    Private ReadOnly strBetragAlt As String

    ''' <summary>
    ''' Adapts the form to the screen as soon as it loads.
    ''' </summary>
    Private Sub Bildschirm_einpassen(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        In_Bildschirm_einpassen(Me)
    End Sub

    ''' <summary>
    ''' Must be set before the form is shown, because both Shown handlers read it.
    ''' </summary>
    Private _Startbereich As String = ""
    ''' <summary>Bereich, der beim Öffnen sichtbar gemacht wird ("Erhoehung", "Anrechnung" oder leer für die Gebühr selbst).</summary>
    Public Property Startbereich As String
        Get
            Return _Startbereich
        End Get
        Set(value As String)
            _Startbereich = value
        End Set
    End Property

    ''' <summary>
    ''' When the requested area is enabled, it is scrolled into view and given focus. The Shown
    ''' lambda in the constructor exits under the same conditions, so it does not move the focus
    ''' back to a number field.
    ''' </summary>
    Private Sub Startbereich_zeigen(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Select Case Me.Startbereich
            Case "Erhoehung"
                If grpErhoehung.Enabled Then
                    If Me.AutoScroll Then
                        Me.ScrollControlIntoView(grpErhoehung)
                    End If
                    If dgvErhoehung.Rows.Count = 0 Then
                        ' An empty grid gets its first row straight away by calling the add
                        ' handler directly. The row count is 0 here, so adding is allowed even for
                        ' fees that permit only one row.
                        btnErhoehungNeu_Click(btnErhoehungNeu, EventArgs.Empty)
                    Else
                        dgvErhoehung.Focus()
                    End If
                End If
            Case "Anrechnung"
                If grpAnrechnung.Enabled Then
                    If Me.AutoScroll Then
                        Me.ScrollControlIntoView(grpAnrechnung)
                    End If
                    btnAnrechnungNeu.Focus()
                End If
        End Select
    End Sub

    ''' <summary>rechnet Werte des Entwicklungsbildschirms (100 % DPI) in Geräteeinheiten auf das DPI des Bildschirms um</summary>
    Private Function P(ByVal n As Integer) As Integer
        ' The result is rounded with CInt. For example, P(23) at a factor of 1.25 gives 28.75,
        ' which becomes 29; P(800) at 1.5 gives 1200.
        Return CInt(n * DpiFaktor)
    End Function

    ''' <summary>der neue Gebührensatz (eingegebener oder aktueller Wert)</summary>
    Public ReadOnly Property Satz As String
        Get
            ' Returns the raw trimmed text without parsing it; btnOK_Click checks it only when it
            ' has been changed.
            Return Trim(txtSatz.Text)
        End Get
    End Property

    ''' <summary>der neue Gegenstandswert (eingegebener oder aktueller Wert)</summary>
    Public ReadOnly Property Wert As String
        Get
            Return Trim(txtWert.Text)
        End Get
    End Property

    ''' <summary>der neue Betrag (eingegebener oder aktueller Wert)</summary>
    Public ReadOnly Property Betrag As String
        Get
            Return Trim(txtBetrag.Text)
        End Get
    End Property

    Public ReadOnly Property SatzGeaendert As Boolean
        Get
            ' A disabled field never counts as changed. The comparison is by text, so changing
            ' "1,5" to "1,50" counts as a change.
            Return txtSatz.Enabled AndAlso Satz <> strSatzAlt
        End Get
    End Property

    Public ReadOnly Property WertGeaendert As Boolean
        Get
            Return txtWert.Enabled AndAlso Wert <> strWertAlt
        End Get
    End Property

    Public ReadOnly Property BetragGeaendert As Boolean
        Get
            Return txtBetrag.Enabled AndAlso Betrag <> strBetragAlt
        End Get
    End Property

    ''' <summary>die gültigen Erhöhungszeilen (Anzahl der weiteren Auftraggeber, gemeinsamer Teilwert)</summary>
    Public ReadOnly Property Erhoehungen As List(Of KeyValuePair(Of Integer, Double))
        Get
            ' Rows that Zeile_lesen rejects are skipped silently, so the list may be shorter than
            ' the grid. Valid rows keep their grid order.
            Dim liste As New List(Of KeyValuePair(Of Integer, Double))
            Dim intAnzahl As Integer
            Dim dblTeilwert As Double
            For Each objZeile As DataGridViewRow In dgvErhoehung.Rows
                If Zeile_lesen(objZeile, intAnzahl, dblTeilwert) Then
                    liste.Add(New KeyValuePair(Of Integer, Double)(intAnzahl, dblTeilwert))
                End If
            Next
            Return liste
        End Get
    End Property

    ''' <summary>ob die Erhöhungszeilen gegenüber dem Aufruf verändert wurden</summary>
    Public ReadOnly Property ErhoehungenGeaendert As Boolean
        Get
            ' Compares the current text fingerprint with the one taken in Erhoehung_einrichten.
            ' When no increase is possible the result is always False.
            Return bolErhoehungMoeglich AndAlso Erhoehungen_als_Text() <> strErhoehungAlt
        End Get
    End Property

    Public Sub New(ByVal strGebuehr As String, ByVal strRahmen As String,
                   ByVal strSatzWert As String, ByVal bolSatz As Boolean,
                   ByVal strWertWert As String, ByVal bolWert As Boolean,
                   ByVal bolWertLeer As Boolean,
                   ByVal strBetragWert As String, ByVal bolBetrag As Boolean)

        ' The old values are trimmed here, and the text boxes below are filled from these trimmed
        ' copies. This way an untouched field compares equal in the Geaendert properties.
        bolWertLeerErlaubt = bolWertLeer

        strSatzAlt = Trim(strSatzWert)
        strWertAlt = Trim(strWertWert)
        strBetragAlt = Trim(strBetragWert)

        Me.Text = "QuanoBex RVG premium: Gebühr bearbeiten"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AutoScaleMode = AutoScaleMode.None
        Me.Font = New Font("Segoe UI", 9.0!)
        Me.BackColor = Farbe.Grund
        Me.ForeColor = Farbe.Schrift
        ' Every size passes through P, so the layout grows with the screen DPI. AutoScaleMode is
        ' set to None so that WinForms does not scale the form a second time.
        Me.ClientSize = New Size(P(800), P(628))

        lblGebuehr.Text = strGebuehr
        lblGebuehr.Font = New Font("Segoe UI Semibold", 10.5!)
        lblGebuehr.ForeColor = Farbe.Akzent
        lblGebuehr.SetBounds(P(16), P(8), P(768), P(32))

        grpPosition.Text = "Gebühr"
        grpPosition.SetBounds(P(16), P(44), P(768), P(178))

        lblRahmenTitel.Text = "Rahmen"
        lblRahmenTitel.ForeColor = Farbe.Nebentext
        lblRahmenTitel.SetBounds(P(16), P(36), P(130), P(22))

        ' Line breaks are flattened so the range text fits the one-line label. Its width is
        ' measured further down.
        lblRahmen.Text = strRahmen.Replace(vbCrLf, " ").Replace(vbLf, " ")
        lblRahmen.SetBounds(P(150), P(36), P(602), P(22))

        lblSatz.Text = "&Gebührensatz"
        lblSatz.SetBounds(P(16), P(64), P(300), P(22))
        txtSatz.SetBounds(P(592), P(61), P(160), P(23))
        txtSatz.Text = strSatzAlt

        ' The & marks the access key. The label says so when an empty value is allowed.
        lblWert.Text = If(bolWertLeer, "Gegenstands&wert (kann leer bleiben)", "Gegenstands&wert")
        lblWert.SetBounds(P(16), P(94), P(400), P(22))
        txtWert.SetBounds(P(592), P(91), P(160), P(23))
        txtWert.Text = strWertAlt

        lblBetrag.Text = "&Betrag (netto)"
        lblBetrag.SetBounds(P(16), P(124), P(300), P(22))
        txtBetrag.SetBounds(P(592), P(121), P(160), P(23))
        txtBetrag.Text = strBetragAlt

        For Each txtZahl As TextBox In {txtSatz, txtWert, txtBetrag}
            With txtZahl
                .TextAlign = HorizontalAlignment.Right
                .BorderStyle = BorderStyle.FixedSingle
                ' Each box selects its whole text when it is entered, so typing replaces the old
                ' number.
                AddHandler .Enter, Sub() .SelectAll()
            End With
        Next
        ' These flags also decide whether SatzGeaendert, WertGeaendert and BetragGeaendert can
        ' ever be True.
        txtSatz.Enabled = bolSatz
        txtWert.Enabled = bolWert
        txtBetrag.Enabled = bolBetrag
        lblSatz.Enabled = bolSatz
        lblWert.Enabled = bolWert
        lblBetrag.Enabled = bolBetrag

        lblHinweis.Text = "Ändern Sie Satz oder Wert, wird der Betrag neu berechnet; eine Betragsänderung gilt nur, wenn Satz und Wert unverändert bleiben."
        lblHinweis.SetBounds(P(16), P(150), P(736), P(22))
        lblHinweis.ForeColor = Farbe.Nebentext

        grpPosition.Controls.AddRange({lblRahmenTitel, lblRahmen, lblSatz, txtSatz, lblWert, txtWert,
                                       lblBetrag, txtBetrag, lblHinweis})

        ' Both areas must get their bounds before the overflow check below, because that check
        ' moves grpErhoehung and grpAnrechnung.
        Erhoehungsbereich_aufbauen()
        Anrechnungsbereich_aufbauen()

        ' Passt der Rahmentext nicht in eine Zeile, wird seine Beschriftung höher
        ' und alles darunter rückt entsprechend nach unten.
        Dim fauchOffset As Integer = 0
        ' If the range text, plus a P(8) margin, is wider than its label, the label grows by P(18)
        ' and everything below shifts down by the same amount. Example at 100 %: a text 600 px
        ' wide plus 8 is more than 602, so the offset is 18 and the dialog becomes 646 px high.
        If TextRenderer.MeasureText(lblRahmen.Text, Me.Font).Width + P(8) > lblRahmen.Width Then
            fauchOffset = P(18)
            lblRahmen.Height += fauchOffset
            For Each oben As Control In New Control() {lblSatz, txtSatz, lblWert, txtWert, lblBetrag, txtBetrag, lblHinweis}
                oben.Top += fauchOffset
            Next
            grpPosition.Height += fauchOffset
            grpErhoehung.Top += fauchOffset
            grpAnrechnung.Top += fauchOffset
            Me.ClientSize = New Size(Me.ClientSize.Width, Me.ClientSize.Height + fauchOffset)
        End If

        btnAbbrechen.Text = "&Abbrechen"
        ' The buttons are placed after the offset is known, so they stay below the moved groups.
        btnAbbrechen.SetBounds(P(668), P(584) + fauchOffset, P(116), P(32))
        btnAbbrechen.DialogResult = DialogResult.Cancel

        btnOK.Text = "&OK"
        ' btnOK has no DialogResult of its own. The form closes only when btnOK_Click sets
        ' Me.DialogResult after its checks pass.
        btnOK.SetBounds(P(540), P(584) + fauchOffset, P(116), P(32))

        Me.Controls.AddRange({lblGebuehr, grpPosition, grpErhoehung, grpAnrechnung, btnOK, btnAbbrechen})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnAbbrechen

        AddHandler btnOK.Click, AddressOf btnOK_Click
        ' Focuses the first enabled field out of rate, value and amount, unless Startbereich has
        ' already sent the focus to an enabled increase or deduction area.
        AddHandler Me.Shown, Sub()
                                 If (Me.Startbereich = "Erhoehung" AndAlso grpErhoehung.Enabled) OrElse
                                    (Me.Startbereich = "Anrechnung" AndAlso grpAnrechnung.Enabled) Then Exit Sub
                                 For Each txtZahl As TextBox In {txtSatz, txtWert, txtBetrag}
                                     If txtZahl.Enabled Then
                                         txtZahl.Focus()
                                         Exit For
                                     End If
                                 Next
                             End Sub
    End Sub

    ''' <summary>die in der Anrechnungsliste stehenden Anrechnungen</summary>
    Public ReadOnly Property Anrechnungen As List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis))
        Get
            ' Returns the form's own list, not a copy.
            Return lstAnrechnungen
        End Get
    End Property

    ''' <summary>ob die Anrechnungsliste gegenüber dem Aufruf verändert wurde</summary>
    Public ReadOnly Property AnrechnungenGeaendert As Boolean
        Get
            Return bolAnrechnungGeaendert
        End Get
    End Property

    ''' <summary>baut den Anrechnungsrahmen auf</summary>
    Private Sub Anrechnungsbereich_aufbauen()
        grpAnrechnung.Text = "Anrechnungen auf diese Gebühr"
        grpAnrechnung.SetBounds(P(16), P(442), P(768), P(132))

        lstAnrechnung.SetBounds(P(16), P(36), P(736), P(50))
        lstAnrechnung.BorderStyle = BorderStyle.FixedSingle
        lstAnrechnung.IntegralHeight = False
        lstAnrechnung.HorizontalScrollbar = True

        btnAnrechnungNeu.Text = "Anrechnung &hinzufügen …"
        btnAnrechnungNeu.SetBounds(P(16), P(92), P(200), P(30))

        btnAnrechnungBearbeiten.Text = "Bea&rbeiten …"
        btnAnrechnungBearbeiten.SetBounds(P(224), P(92), P(130), P(30))

        btnAnrechnungEntfernen.Text = "Ent&fernen"
        btnAnrechnungEntfernen.SetBounds(P(362), P(92), P(130), P(30))

        lblAnrechnungHinweis.SetBounds(P(504), P(90), P(248), P(36))
        lblAnrechnungHinweis.ForeColor = Farbe.Nebentext

        grpAnrechnung.Controls.AddRange({lstAnrechnung, btnAnrechnungNeu, btnAnrechnungBearbeiten,
                                         btnAnrechnungEntfernen, lblAnrechnungHinweis})

        ' An index of -1 tells Anrechnung_erfassen to add a new entry rather than edit one.
        AddHandler btnAnrechnungNeu.Click, Sub() Anrechnung_erfassen(-1)
        AddHandler btnAnrechnungBearbeiten.Click, Sub() Anrechnung_erfassen(lstAnrechnung.SelectedIndex)
        AddHandler lstAnrechnung.DoubleClick, Sub() Anrechnung_erfassen(lstAnrechnung.SelectedIndex)
        AddHandler btnAnrechnungEntfernen.Click, AddressOf Anrechnung_entfernen
        AddHandler lstAnrechnung.SelectedIndexChanged, Sub() Anrechnung_Schaltflaechen()

        ' Starts disabled with no callback; the caller enables the area later through
        ' Anrechnung_einrichten.
        Anrechnung_einrichten(False, "", Nothing, Nothing)
    End Sub

    ''' <summary>stellt den Anrechnungsbereich ein; der Aufrufer liefert die vorhandenen Anrechnungen
    ''' und die Erfassungsroutine (bisherige Eingabe, bereits abgezogener Betrag)</summary>
    Public Sub Anrechnung_einrichten(ByVal bolMoeglich As Boolean, ByVal strHinweis As String,
                                     ByVal liste As List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)),
                                     ByVal fnErfassen As Func(Of clsAnrechnungseingabe, Decimal, Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)))
        fnAnrechnungErfassen = fnErfassen
        ' The supplied entries are copied into the form's own list. Adding or removing entries
        ' here therefore leaves the caller's list object unchanged.
        lstAnrechnungen.Clear()
        If liste IsNot Nothing Then lstAnrechnungen.AddRange(liste)
        ' The area is usable only when a deduction is possible and a capture callback is present.
        grpAnrechnung.Enabled = bolMoeglich AndAlso fnErfassen IsNot Nothing
        lblAnrechnungHinweis.Text = strHinweis
        Anrechnungsliste_anzeigen()
    End Sub

    ''' <summary>zeigt die Anrechnungen in der Anrechnungsliste</summary>
    Private Sub Anrechnungsliste_anzeigen()
        ' The list box is rebuilt completely each time, in the same order as lstAnrechnungen,
        ' which keeps the two indexes aligned.
        lstAnrechnung.Items.Clear()
        For Each anrechnung As Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis) In lstAnrechnungen
            lstAnrechnung.Items.Add(anrechnung.Item2.Text & " … − " & Euro(anrechnung.Item2.Betrag))
        Next
        Anrechnung_Schaltflaechen()
    End Sub

    ''' <summary>setzt den Zustand der Anrechnungsschaltflächen</summary>
    Private Sub Anrechnung_Schaltflaechen()
        ' Editing and removing need a selected entry; a refill clears the selection, so both
        ' buttons become disabled.
        btnAnrechnungBearbeiten.Enabled = lstAnrechnung.SelectedIndex >= 0
        btnAnrechnungEntfernen.Enabled = lstAnrechnung.SelectedIndex >= 0
    End Sub

    ''' <summary>erfasst eine neue oder die ausgewählte Anrechnung über die angegebene Routine</summary>
    Private Sub Anrechnung_erfassen(ByVal intIndex As Integer)
        If fnAnrechnungErfassen Is Nothing OrElse Not grpAnrechnung.Enabled Then Exit Sub

        Dim erfassteAnrechnung As clsAnrechnungseingabe = Nothing
        ' An index outside the list leaves erfassteAnrechnung as Nothing. The next line then exits
        ' rather than treating the call as a new entry.
        If intIndex >= 0 AndAlso intIndex < lstAnrechnungen.Count Then erfassteAnrechnung = lstAnrechnungen(intIndex).Item1
        If intIndex >= 0 AndAlso erfassteAnrechnung Is Nothing Then Exit Sub

        ' Example: entries A (whole-fee rule, 100), B (whole-fee rule, 50) and C (no rule, 30). A
        ' new entry gets 150. Editing B gets 100, and editing C also gets 150.
        Dim decBisher As Decimal = 0D
        Dim i As Integer
        For i = 0 To lstAnrechnungen.Count - 1
            Dim a As clsAnrechnungseingabe = lstAnrechnungen(i).Item1

            ' Only deductions on the whole fee (rules "GESAMT:", GesamtTeil > 0) are summed. The entry being
            ' edited is skipped so that its own old value is not counted as already deducted; a
            ' new entry (index -1) sees the sum of all of them.
            If i <> intIndex AndAlso Not (a.Regel Is Nothing) AndAlso a.Regel.GesamtTeil > 0 Then decBisher += a.Wert
        Next

        ' A result of Nothing leaves the list and the change flag untouched.
        Dim neu As Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis) = fnAnrechnungErfassen(erfassteAnrechnung, decBisher)
        If Not (neu Is Nothing) Then
            If intIndex >= 0 Then
                ' An edited entry keeps its position in the list.
                lstAnrechnungen(intIndex) = neu
            Else

                lstAnrechnungen.Add(neu)
            End If

            bolAnrechnungGeaendert = True
            Anrechnungsliste_anzeigen()
        End If
    End Sub

    ''' <summary>entfernt die in der Anrechnungsliste ausgewählte Anrechnung</summary>
    Private Sub Anrechnung_entfernen(ByVal sender As Object, ByVal e As EventArgs)
        Dim index As Integer = lstAnrechnung.SelectedIndex

        ' Nothing happens when nothing is selected.
        If index >= 0 AndAlso index < lstAnrechnungen.Count Then
            lstAnrechnungen.RemoveAt(index)
            bolAnrechnungGeaendert = True
            Anrechnungsliste_anzeigen()
        End If
    End Sub

    ''' <summary>
    ''' Text fingerprint of the valid rows, as taken right after Erhoehung_einrichten filled the
    ''' grid.
    ''' </summary>
    Private strErhoehungAlt As String = ""
    Private bolErhoehungMoeglich As Boolean
    Private bolErhoehungWert As Boolean
    ''' <summary>
    ''' Preview callback: takes the number of further clients and the shared partial value, and
    ''' returns the amount shown in the last column.
    ''' </summary>
    Private fnVorschau As Func(Of Integer, Double, Double)

    ' Spalten der Erhöhungstabelle
    Private Const SP_ANZAHL As Integer = 0
    Private Const SP_TEILWERT As Integer = 1

    Private Const SP_SATZ As Integer = 2
    Private Const SP_BETRAG As Integer = 3

    ''' <summary>baut den Erhöhungsrahmen auf</summary>
    Private Sub Erhoehungsbereich_aufbauen()
        grpErhoehung.Text = "Erhöhung nach Nr. 1008 VV (mehrere Auftraggeber; höchstens 2,0 bzw. 200 %)"
        grpErhoehung.SetBounds(P(16), P(230), P(768), P(204))

        dgvErhoehung.SetBounds(P(16), P(36), P(736), P(80))
        dgvErhoehung.BorderStyle = BorderStyle.FixedSingle
        dgvErhoehung.AllowUserToAddRows = False
        dgvErhoehung.AllowUserToDeleteRows = False
        dgvErhoehung.AllowUserToResizeRows = False
        dgvErhoehung.RowHeadersVisible = False
        dgvErhoehung.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgvErhoehung.MultiSelect = False
        dgvErhoehung.BackgroundColor = SystemColors.Window
        ' EditOnEnter opens a cell editor as soon as a cell is entered, so values can be typed
        ' straight away.
        dgvErhoehung.EditMode = DataGridViewEditMode.EditOnEnter
        dgvErhoehung.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvErhoehung.ColumnHeadersHeight = P(26)
        dgvErhoehung.RowTemplate.Height = P(24)
        dgvErhoehung.Columns.Add("colAnzahl", "weitere Auftraggeber")
        dgvErhoehung.Columns.Add("colTeilwert", "gemeinsamer Teilwert")
        dgvErhoehung.Columns.Add("colSatz", "Erhöhung")
        dgvErhoehung.Columns.Add("colBetrag", "Betrag")
        dgvErhoehung.Columns(0).Width = P(150)
        dgvErhoehung.Columns(1).Width = P(180)
        dgvErhoehung.Columns(2).Width = P(100)
        dgvErhoehung.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Rate and amount are computed by Vorschau_zeile, so the user cannot edit them.
        dgvErhoehung.Columns(SP_SATZ).ReadOnly = True
        dgvErhoehung.Columns(SP_BETRAG).ReadOnly = True
        For Each dgvSpalte As DataGridViewColumn In dgvErhoehung.Columns
            dgvSpalte.SortMode = DataGridViewColumnSortMode.NotSortable
            If dgvSpalte.Index <> SP_ANZAHL Then dgvSpalte.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If dgvSpalte.ReadOnly Then dgvSpalte.DefaultCellStyle.BackColor = Color.WhiteSmoke
        Next
        dgvErhoehung.Columns(SP_ANZAHL).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' After each cell edit, only that row's rate and amount are recalculated.
        AddHandler dgvErhoehung.CellEndEdit, Sub(s, e) Vorschau_zeile(dgvErhoehung.Rows(e.RowIndex))
        ' Conversion errors in grid cells are suppressed instead of raising an exception.
        AddHandler dgvErhoehung.DataError, Sub(s, e) e.ThrowException = False

        btnErhoehungNeu.Text = "Zeile &hinzufügen"
        btnErhoehungNeu.SetBounds(P(16), P(122), P(150), P(30))
        btnErhoehungEntfernen.Text = "Zeile &entfernen"
        btnErhoehungEntfernen.SetBounds(P(174), P(122), P(150), P(30))
        AddHandler btnErhoehungNeu.Click, AddressOf btnErhoehungNeu_Click
        AddHandler btnErhoehungEntfernen.Click, AddressOf btnErhoehungEntfernen_Click

        lblErhoehungHinweis.SetBounds(P(16), P(158), P(736), P(40))
        lblErhoehungHinweis.ForeColor = Farbe.Nebentext

        grpErhoehung.Controls.AddRange({dgvErhoehung, btnErhoehungNeu, btnErhoehungEntfernen, lblErhoehungHinweis})

        ' Starts with no increase possible and no preview; the caller enables the area through
        ' Erhoehung_einrichten.
        Erhoehung_einrichten(False, False, Nothing, Nothing)
    End Sub

    ''' <summary>stellt den Erhöhungsbereich ein; der Aufrufer liefert die Zeilen und die Vorschau
    ''' (Anzahl der weiteren Auftraggeber, Teilwert → Betrag)</summary>
    Public Sub Erhoehung_einrichten(ByVal bolMoeglich As Boolean, ByVal bolWertgebuehr As Boolean,
                                    ByVal liste As List(Of KeyValuePair(Of Integer, Double)),
                                    ByVal fnBetrag As Func(Of Integer, Double, Double))
        bolErhoehungMoeglich = bolMoeglich
        bolErhoehungWert = bolWertgebuehr

        fnVorschau = fnBetrag
        ' Existing rows are cleared before the supplied rows are loaded.
        dgvErhoehung.Rows.Clear()
        ' The partial-value column is shown only for value-based fees. Without it, Zeile_lesen
        ' reads only the count.
        dgvErhoehung.Columns(SP_TEILWERT).Visible = bolWertgebuehr
        dgvErhoehung.Columns(SP_SATZ).HeaderText = If(bolWertgebuehr, "Satz", "Erhöhung")

        If liste IsNot Nothing Then
            For Each zeile As KeyValuePair(Of Integer, Double) In liste
                Dim i As Integer = dgvErhoehung.Rows.Add()
                dgvErhoehung.Rows(i).Cells(SP_ANZAHL).Value = CStr(zeile.Key)
                If bolWertgebuehr Then dgvErhoehung.Rows(i).Cells(SP_TEILWERT).Value = Format(zeile.Value, "#,##0.00")
                Vorschau_zeile(dgvErhoehung.Rows(i))
            Next
        End If
        ' The fingerprint is taken after loading, so unchanged rows later compare equal. Supplied
        ' rows that Zeile_lesen rejects are left out of it.
        strErhoehungAlt = Erhoehungen_als_Text()
        grpErhoehung.Enabled = bolMoeglich

        If Not bolMoeglich Then
            lblErhoehungHinweis.Text = "Für diese Gebühr ist keine Erhöhung nach Nr. 1008 VV vorgesehen " &
                "(nur Verfahrens- und Geschäftsgebühren, Kennung in gebuehren.txt)."
        ElseIf bolWertgebuehr Then
            lblErhoehungHinweis.Text = "0,3 je weiteren Auftraggeber aus dem Wert, an dem die " &
                "Auftraggeber gemeinschaftlich beteiligt sind; höchstens 2,0 je Zeile. Für jeden " &
                "gemeinsamen Gegenstand eine eigene Zeile."
        Else
            lblErhoehungHinweis.Text = "Mindest- und Höchstbetrag (bzw. Festgebühr) erhöhen sich um " &
                "30 % je weiteren Auftraggeber; die Erhöhungen betragen höchstens das Doppelte " &
                "(200 %). Die Erhöhung folgt dem Betrag der Gebühr."
        End If
        ' Updates the row buttons to match the new setting and row count.
        Schaltflaechen_aktualisieren()
    End Sub

    Private Sub btnErhoehungNeu_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As Integer = dgvErhoehung.Rows.Add()
        ' A new row starts with one further client.
        dgvErhoehung.Rows(i).Cells(SP_ANZAHL).Value = "1"
        If bolErhoehungWert Then

            ' For value-based fees, the fee's own value is suggested as the partial value. If that
            ' field is empty or not a number, the cell stays blank and the row stays invalid until
            ' it is filled.
            Dim g As Double = Grundwert()
            If g > 0 Then dgvErhoehung.Rows(i).Cells(SP_TEILWERT).Value = Format(g, "#,##0.00")
        End If

        Vorschau_zeile(dgvErhoehung.Rows(i))
        ' Puts the cursor on the count cell of the new row.
        dgvErhoehung.CurrentCell = dgvErhoehung.Rows(i).Cells(SP_ANZAHL)
        dgvErhoehung.Focus()
        Schaltflaechen_aktualisieren()
    End Sub

    Private Sub btnErhoehungEntfernen_Click(ByVal sender As Object, ByVal e As EventArgs)
        If dgvErhoehung.CurrentRow Is Nothing Then Exit Sub

        ' Ends any open cell edit before the row is removed.
        dgvErhoehung.EndEdit()
        dgvErhoehung.Rows.RemoveAt(dgvErhoehung.CurrentRow.Index)
        Schaltflaechen_aktualisieren()
    End Sub

    ''' <summary>Hinzufügen und Entfernen sind nur nutzbar, wenn eine Erhöhung vorgesehen ist;
    ''' bei Gebühren ohne Gegenstandswert gibt es höchstens eine Zeile</summary>
    Private Sub Schaltflaechen_aktualisieren()
        ' Fees without a value allow at most one row. After one row is added the add button turns
        ' off, and removing that row turns it back on.
        btnErhoehungNeu.Enabled = bolErhoehungMoeglich AndAlso (bolErhoehungWert OrElse dgvErhoehung.Rows.Count = 0)
        btnErhoehungEntfernen.Enabled = bolErhoehungMoeglich AndAlso dgvErhoehung.Rows.Count > 0
    End Sub

    Private Function Grundwert() As Double
        ' Returns 0 for an empty or non-numeric value. Erhoehungen_pruefen treats 0 as no value
        ' and skips the partial-value limit.
        Dim strGage As String = txtWert.Text.Replace("€", "").Trim

        If strGage <> "" AndAlso IsNumeric(strGage) Then
            Return CDbl(strGage)
        Else
            Return 0
        End If
    End Function

    Private Function Zeile_lesen(ByVal objZeile As DataGridViewRow,
                                 ByRef intAnzahl As Integer, ByRef dblTeilwert As Double) As Boolean
        ' An empty cell gives Nothing, which Trim turns into "", so the row is rejected.
        Dim strAnzahl As String = Trim(CType(objZeile.Cells(SP_ANZAHL).Value, String))

        If strAnzahl = "" OrElse Not IsNumeric(strAnzahl) Then Return False
        Dim dblAnzahl As Double = CDbl(strAnzahl)

        ' The count must be a whole number of at least 1. For example, "0" and "2,5" are rejected,
        ' and "3" gives 3.
        If dblAnzahl < 1 Or dblAnzahl <> Math.Floor(dblAnzahl) Then Return False
        intAnzahl = CInt(dblAnzahl)
        dblTeilwert = 0

        ' bei Wertgebühren gehört zu jeder Zeile ein gemeinsamer Teilwert
        If bolErhoehungWert Then
            Dim strTeilwert As String = Trim(CType(objZeile.Cells(SP_TEILWERT).Value, String)).Replace("€", "").Trim

            If strTeilwert = "" OrElse Not IsNumeric(strTeilwert) Then Return False
            ' Rounded to cents, so a value such as 0,004 becomes 0 and is rejected by the next
            ' check.
            dblTeilwert = Math.Round(CDbl(strTeilwert), 2)

            ' der Teilwert muss größer 0 sein
            If dblTeilwert <= 0 Then Return False
        End If
        Return True
    End Function

    ''' <summary>aktualisiert Satz bzw. Erhöhung und Betrag der Zeile</summary>
    Private Sub Vorschau_zeile(ByVal objZeile As DataGridViewRow)
        Dim intAnzahl As Integer, dblTeilwert As Double
        If Not Zeile_lesen(objZeile, intAnzahl, dblTeilwert) Then
            objZeile.Cells(SP_SATZ).Value = ""
            objZeile.Cells(SP_BETRAG).Value = ""
            Exit Sub
        End If

        If bolErhoehungWert Then
            ' Writes the rounded value back into the cell, formatted with the current culture's
            ' grouping and two decimals.
            objZeile.Cells(SP_TEILWERT).Value = Format(dblTeilwert, "#,##0.00")
            ' Value-based fees show the rate for the count with one or two decimals. Other fees
            ' show the share as a whole percentage.
            objZeile.Cells(SP_SATZ).Value = Format(modErhoehung1008.Satz(intAnzahl), "0.0#")
        Else
            objZeile.Cells(SP_SATZ).Value = Format(modErhoehung1008.Anteil(intAnzahl) * 100, "0") & " %"

        End If

        ' The amount is left blank when no preview callback was supplied.
        objZeile.Cells(SP_BETRAG).Value = If(fnVorschau Is Nothing, "", Format(fnVorschau(intAnzahl, dblTeilwert), "#,##0.00 €"))
    End Sub

    ''' <summary>
    ''' Builds "count|value;" for each valid row. For example, rows (1, 5000) and (2, 3000) give
    ''' "1|5000;2|3000;".
    ''' </summary>
    Private Function Erhoehungen_als_Text() As String
        Dim strText As String = ""

        For Each zeile As KeyValuePair(Of Integer, Double) In Erhoehungen
            strText &= zeile.Key & "|" & zeile.Value & ";"
        Next
        Return strText
    End Function

    ''' <summary>prüft die geänderten Eingaben und die Erhöhungszeilen, bevor der Dialog mit OK schließt</summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Closes any open cell edit, so the checks below see what was just typed in the grid.
        dgvErhoehung.EndEdit()
        ' For the check, a period is treated as a decimal comma, so "1.5" passes. The Satz
        ' property still returns the text as typed.
        If SatzGeaendert AndAlso Not Zahl_gueltig(Satz.Replace(".", ",")) Then
            MsgBox("Bitte geben Sie den Gebührensatz als Zahl ein (z.B. 1,5).",
                vbInformation, "QuanoBex: Gebührensatz")
            txtSatz.Focus()
            Exit Sub
        End If

        ' An empty value passes only when bolWertLeerErlaubt is set; any other changed value must
        ' be a positive number.
        If WertGeaendert AndAlso Not (bolWertLeerErlaubt And Wert = "") AndAlso Not Zahl_gueltig(Wert) Then
            MsgBox("Bitte geben Sie den Gegenstandswert als Zahl größer 0 ein" &
                If(bolWertLeerErlaubt, " oder lassen Sie das Feld leer.", "."),
                vbInformation, "QuanoBex: Gegenstandswert")
            txtWert.Focus()
            Exit Sub
        End If

        If BetragGeaendert AndAlso Not Zahl_gueltig(Betrag) Then
            MsgBox("Bitte geben Sie den Betrag als Zahl größer 0 ein.",
                vbInformation, "QuanoBex: Betrag")
            txtBetrag.Focus()
            Exit Sub
        End If

        ' Each failed check exits without setting DialogResult, so the dialog stays open with the
        ' cursor on the faulty input.
        If bolErhoehungMoeglich AndAlso Not Erhoehungen_pruefen() Then Exit Sub

        ' Setting DialogResult closes the modal dialog with OK.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Function Erhoehungen_pruefen() As Boolean
        ' Stops at the first invalid row and puts the cursor on that row's count cell.
        For Each objZeile As DataGridViewRow In dgvErhoehung.Rows
            Dim intAnzahl As Integer, dblTeilwert As Double

            If Not Zeile_lesen(objZeile, intAnzahl, dblTeilwert) Then
                MsgBox("Bitte geben Sie je Erhöhungszeile die Zahl der weiteren Auftraggeber " &
                    "(ganze Zahl ab 1)" & If(bolErhoehungWert, " und den gemeinsamen Teilwert",
                    "") & " an oder entfernen Sie die Zeile.", vbInformation, "QuanoBex: Erhöhung Nr. 1008 VV")
                dgvErhoehung.CurrentCell = objZeile.Cells(SP_ANZAHL)
                dgvErhoehung.Focus()
                Return False
            End If

            ' ein Teilgegenstand darf nicht größer sein als der gemeinsame Wert
            If bolErhoehungWert AndAlso Grundwert() > 0 AndAlso dblTeilwert > Grundwert() Then
                MsgBox("Der gemeinsame Teilwert (" & Format(dblTeilwert, "#,##0.00 €") &
                    ") darf den Gegenstandswert der Gebühr (" & Format(Grundwert(), "#,##0.00 €") &
                    ") nicht übersteigen.", vbInformation, "QuanoBex: Erhöhung Nr. 1008 VV")
                dgvErhoehung.CurrentCell = objZeile.Cells(SP_TEILWERT)
                dgvErhoehung.Focus()
                Return False
            End If

        Next
        Return True
    End Function

    Private Function Zahl_gueltig(ByVal strEingabe As String) As Boolean
        Dim strZahl As String = strEingabe.Replace("€", "").Trim

        ' Strips the € sign and requires a number greater than 0, so "0" and negative numbers
        ' fail.
        Return strZahl <> "" AndAlso IsNumeric(strZahl) AndAlso CDbl(strZahl) > 0
    End Function
End Class
