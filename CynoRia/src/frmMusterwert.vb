' Shows a modal dialog that asks for the subject value of a sample invoice, plus a second value
' for non-pending claims when bolMitMehrvergleich is set, and returns them through WertHaupt and
' WertMehr. The constructor lays the controls out top to bottom with a running y cursor, so the
' frame, the button row and the client height grow when the second field is shown. Each edit in
' either field reparses both fields through Zahl and rebuilds a read-only preview. For each
' caller-supplied row, Select_Basis picks the value it depends on and the row's factor scales it.
' btnOK_Click validates with the same Zahl parsing and is the only path that sets the OK result.
Partial Public Class frmMusterwert
    Inherits Form

    'Sonderzeilen der Musterrechnung als Vorschau (ohne Datenbankzugriff)
    Public Class clsVorschauzeile
        ''' <summary>
        ''' Text printed at the start of the row's preview line.
        ''' </summary>
        Public Gebuehr As String
        ''' <summary>
        ''' Chooses the base in Select_Basis: 1 uses the first field, 2 the second, 3 their sum. Any
        ''' other number gives no base, and the row shows a dash.
        ''' </summary>
        Public Rolle As Integer
        ''' <summary>
        ''' Multiplier applied to the base; the default of 1 shows the base unchanged.
        ''' </summary>
        Public Faktor As Double = 1
    End Class

    'Eigenschaften (Rückgabewerte)
    Private ReadOnly bolMehrvergleich As Boolean
    ''' <summary>
    ''' Vorschau_zeigen walks this list from inside the constructor, so it must not be Nothing; an
    ''' empty list gives an empty preview.
    ''' </summary>
    Private ReadOnly lstZeilen As List(Of clsVorschauzeile)
    Public Property WertHaupt As Double
    ''' <summary>
    ''' Assigned only in Mehrvergleich mode, so otherwise it keeps its default of 0.
    ''' </summary>
    Public Property WertMehr As Double

    'Hohe DPI-Auflösung unterstützen
    Private Function P(ByVal n As Integer) As Integer
        ' Scales a layout value by DpiFaktor and rounds it to an integer; AutoScaleMode is None,
        ' so this is the only scaling the layout gets.
        Return CInt(n * DpiFaktor)
    End Function

    'Konstruktor
    Public Sub New(ByVal bolMitMehrvergleich As Boolean, ByVal lstVorschau As List(Of clsVorschauzeile))

        MyBase.New()

        'Kontrollen initialisieren
        frKarte = New LawRahmen
        lblHinweis = New Label
        lblHaupt = New Label
        txtHaupt = New TextBox
        lblHauptEuro = New Label
        lblMehr = New Label
        txtMehr = New TextBox
        lblMehrEuro = New Label
        lblVorschauTitel = New Label
        pnlVorschau = New Panel
        lblVorschau = New Label
        btnOK = New LawSchaltflaeche
        btnSpaeter = New LawSchaltflaeche

        'Werte zuweisen
        bolMehrvergleich = bolMitMehrvergleich
        lstZeilen = lstVorschau

        'Geometrie: der Rahmen beginnt bei y=16
        Const intInhaltTop As Integer = 16

        'Eigenschaften Fenster setzen
        Text = "QuanoBex RVG premium: Musterrechnung"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        AutoScaleMode = AutoScaleMode.None
        Font = New Font("Segoe UI", 9)
        BackColor = Farbe.Grund

        'Kastenhöhe dynamisch, fortlaufender y-Cursor
        Dim intH As Integer = 40

        'Hinweis
        frKarte.Text = "Gegenstandswert"
        lblHinweis.Text = "Die Musterrechnung enthält Wertgebühren. Bitte geben Sie den Gegenstandswert ein; alle Wertgebühren werden daraus berechnet."
        lblHinweis.ForeColor = Farbe.Nebentext
        lblHinweis.SetBounds(P(16), P(intH), P(496), P(36))
        ' intH is a y offset inside the frame. Each block adds its own height so the next block
        ' starts below it, and P scaling is applied only when the bounds are set.
        intH += 48

        'Gegenstandswert bzw. bei Mehrvergleich der Wert der anhängigen Ansprüche
        lblHaupt.Text = If(bolMehrvergleich, "Wert der &anhängigen Ansprüche", "&Gegenstandswert")
        lblHaupt.ForeColor = Farbe.Nebentext
        lblHaupt.SetBounds(P(16), P(intH + 3), P(250), P(22))

        txtHaupt.BorderStyle = BorderStyle.FixedSingle
        txtHaupt.TextAlign = HorizontalAlignment.Right
        txtHaupt.SetBounds(P(272), P(intH), P(140), P(23))

        lblHauptEuro.Text = "€"
        lblHauptEuro.ForeColor = Farbe.Nebentext
        lblHauptEuro.SetBounds(P(416), P(intH + 3), P(20), P(22))
        intH += 34

        'Wert der nicht anhängigen Ansprüche (nur Mehrvergleich)
        If bolMehrvergleich Then

            lblMehr.Text = "Wert der &nicht anhängigen Ansprüche (Mehrvergleich)"
            lblMehr.ForeColor = Farbe.Nebentext
            lblMehr.SetBounds(P(16), P(intH + 3), P(250), P(36))

            txtMehr.BorderStyle = BorderStyle.FixedSingle
            txtMehr.TextAlign = HorizontalAlignment.Right
            txtMehr.SetBounds(P(272), P(intH), P(140), P(23))

            lblMehrEuro.Text = "€"
            lblMehrEuro.ForeColor = Farbe.Nebentext
            lblMehrEuro.SetBounds(P(416), P(intH + 3), P(20), P(22))
            ' The second row advances by 44 instead of 34, which matches its taller 36-high
            ' two-line label.
            intH += 44

        End If

        'Vorschau
        lblVorschauTitel.Text = "Daraus ergeben sich folgende Werte:"
        lblVorschauTitel.ForeColor = Farbe.Nebentext
        lblVorschauTitel.SetBounds(P(16), P(intH + 4), P(496), P(20))
        intH += 26

        pnlVorschau.AutoScroll = True
        pnlVorschau.SetBounds(P(16), P(intH), P(496), P(130))
        lblVorschau.AutoSize = True
        lblVorschau.UseMnemonic = False
        lblVorschau.MaximumSize = New Size(P(476), 0)
        lblVorschau.Location = New Point(0, 0)
        pnlVorschau.Controls.Add(lblVorschau)
        ' The panel is 130 high, plus a 16 gap. It scrolls when the preview text grows taller, and
        ' MaximumSize wraps long lines at a width 20 narrower than the panel.
        intH += 146

        'Rahmen mit den Inhalten
        frKarte.SetBounds(P(16), P(intInhaltTop), P(528), P(intH))
        ' Without Mehrvergleich the frame is 294 high (40 + 48 + 34 + 26 + 146); with it, 338. The
        ' second-field controls are created either way but are added to the frame only in that
        ' mode.
        frKarte.Controls.AddRange(New Control() {lblHinweis, lblHaupt, txtHaupt, lblHauptEuro, lblVorschauTitel, pnlVorschau})
        If bolMehrvergleich Then
            frKarte.Controls.AddRange(New Control() {lblMehr, txtMehr, lblMehrEuro})
        End If

        ' The buttons sit 16 below the frame: 16 + 294 + 16 = 326 in the simple case, which gives
        ' an unscaled client height of 326 + 32 + 16 = 374.
        Dim intButtonY As Integer = intInhaltTop + intH + 16

        'Schaltflächen
        btnOK.Text = "&OK"
        btnOK.Hauptschaltflaeche = True
        btnOK.SetBounds(P(304), P(intButtonY), P(116), P(32))

        btnSpaeter.Text = "&Später eingeben"
        btnSpaeter.SetBounds(P(428), P(intButtonY), P(116), P(32))
        ' Later entry closes the dialog with Cancel and no validation, leaving both values at 0.
        btnSpaeter.DialogResult = DialogResult.Cancel

        'Clientgröße passt sich der Kastenhöhe an
        ClientSize = New Size(P(560), P(intButtonY + 32 + 16))

        'Kontrollen zu Formular hinzufügen
        Controls.AddRange(New Control() {frKarte, btnOK, btnSpaeter})

        'Standardschaltflächen definieren
        AcceptButton = btnOK
        CancelButton = btnSpaeter

        'Ereignisse
        AddHandler btnOK.Click, AddressOf btnOK_Click
        ' Every change in either field rebuilds the whole preview from both fields.
        AddHandler txtHaupt.TextChanged, Sub() Vorschau_zeigen()
        AddHandler txtMehr.TextChanged, Sub() Vorschau_zeigen()
        AddHandler txtHaupt.Enter, Sub() txtHaupt.SelectAll()
        AddHandler txtMehr.Enter, Sub() txtMehr.SelectAll()

        'Vorschau vorbelegen
        Vorschau_zeigen()

    End Sub

    'Zahlenwert aus Eingabefeld lesen (Euro-Zeichen wird ignoriert)
    Private Shared Function Zahl(ByVal strText As String) As Double
        Dim strZ As String = strText.Replace("€", "").Trim
        ' Empty or non-numeric text reads as 0, so the preview shows a dash and btnOK_Click
        ' rejects it with its <= 0 check. Negative numbers come back as they are and fail the same
        ' check.
        If strZ = "" OrElse Not IsNumeric(strZ) Then Return 0
        ' Rounding to cents here keeps the preview and the returned values in agreement: 1234.567
        ' becomes 1234.57.
        Return Math.Round(CDbl(strZ), 2)
    End Function

    'Vorschau mit dem aktuellen Stand des Gegenstandswerts aktualisieren
    Private Sub Vorschau_zeigen()

        Dim dblH As Double = Zahl(txtHaupt.Text)
        Dim dblM As Double = Zahl(txtMehr.Text)

        'Betrag je Zeile aus dem passenden Wert und dem Faktor der Zeile
        Dim lstZeilenText As New List(Of String)
        ' Each row is priced from its role's base times its factor. For example, a row with role 3
        ' and factor 1.3, with fields of 5000 and 2000, gets a base of 7000 and shows 9,100.00 €
        ' (separators follow the current culture).
        For Each vorschau As clsVorschauzeile In lstZeilen
            Dim dblBasis As Double = Select_Basis(vorschau.Rolle, dblH, dblM)
            ' A base of 0 or less shows a dash, so a row stays empty-looking until the value it
            ' depends on is positive.
            Dim strBetrag As String = If(dblBasis > 0, Format(Math.Round(dblBasis * vorschau.Faktor, 2), "#,##0.00 €"), "–")
            Dim strRolle As String = ""
            ' Role suffixes appear only in Mehrvergleich mode; in simple mode each line shows just
            ' the label and the amount.
            If bolMehrvergleich Then
                Select Case vorschau.Rolle
                    Case 1
                        strRolle = " (anhängig)"
                    Case 2
                        strRolle = " (Mehrvergleich)"
                    Case 3
                        strRolle = " (Summe)"
                End Select
            End If
            lstZeilenText.Add(vorschau.Gebuehr & ":  " & strBetrag & strRolle)
        Next
        ' The lines are joined with line breaks into the single auto-sized label inside the
        ' scrolling panel.
        lblVorschau.Text = String.Join(vbCrLf, lstZeilenText)

    End Sub

    'Passenden Wert je Rolle aus den Gegenstandswerten ableiten
    Private Shared Function Select_Basis(ByVal intRolle As Integer, ByVal dblH As Double, ByVal dblM As Double) As Double
        Select Case intRolle
            Case 1
                Return dblH                                         'anhängige Ansprüche
            Case 2
                Return dblM                                         'nicht anhängige Ansprüche
            Case 3
                ' The sum is used only when both values are positive: 5000 and 0 give 0, not 5000,
                ' so a sum row shows a dash until both fields are filled.
                Return If(dblH > 0 AndAlso dblM > 0, dblH + dblM, 0)  'Mehrvergleich: Summe
            Case Else
                Return 0
        End Select
    End Function

    'Rückgabewert übergeben
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Reads the field through the same Zahl as the preview, so the value shown is the value
        ' returned.
        WertHaupt = Zahl(txtHaupt.Text)
        If WertHaupt <= 0 Then
            MsgBox("Bitte geben Sie den " & If(bolMehrvergleich, "Wert der anhängigen Ansprüche", "Gegenstandswert") &
                   " als Zahl größer 0 ein.", vbInformation, "QuanoBex RVG premium: Musterrechnung")
            txtHaupt.Focus()
            Exit Sub
        End If

        If bolMehrvergleich Then
            WertMehr = Zahl(txtMehr.Text)
            ' The second value is required only in Mehrvergleich mode, and there it must also be
            ' above 0.
            If WertMehr <= 0 Then
                MsgBox("Bitte geben Sie den Wert der nicht anhängigen Ansprüche (Mehrvergleich) als Zahl größer 0 ein.",
                       vbInformation, "QuanoBex RVG premium: Musterrechnung")
                txtMehr.Focus()
                Exit Sub
            End If
        End If

        ' Reached only after every check passes; setting DialogResult closes the modal dialog with
        ' OK.
        DialogResult = DialogResult.OK

    End Sub
End Class
