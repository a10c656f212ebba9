''' <summary>
''' Shows a fixed-size modal dialog that asks for a net amount and an optional subject value, caps
''' the amount at a limit passed to the constructor, and returns both through Betrag and Wert. The
''' constructor builds and places every control in code, scales each coordinate through P, and
''' pre-fills the fields from the limit and the optional default value. Only btnOK_Click can close
''' the dialog with OK, and it does so only after every check passes, so callers should read Betrag
''' and Wert only when ShowDialog returns OK. Cancelling closes the dialog without running any
''' checks.
''' </summary>
Public Class frmBetragWert
    Inherits Form

    'Eigenschaften (Rückgabewerte)
    Private ReadOnly dblHoechstbetrag As Double
    ''' <summary>
    ''' After an OK result this holds the entered amount rounded to two decimals. It is above 0 and,
    ''' when the limit is positive, not above that limit.
    ''' </summary>
    Public Property Betrag As Double
    ''' <summary>
    ''' After an OK result this is 0 when the field was left blank, and otherwise the entered value
    ''' rounded to two decimals and above 0.
    ''' </summary>
    Public Property Wert As Double

    'Hohe DPI-Auflösung unterstützen
    Private Function P(ByVal n As Integer) As Integer
        ' Scales a layout value by DpiFaktor and rounds it to an integer; with a factor of 1.5,
        ' P(16) gives 24 and P(560) gives 840. AutoScaleMode is None, so this is the only scaling
        ' the layout gets.
        Return CInt(n * DpiFaktor)
    End Function

    'Konstruktor
    Public Sub New(ByVal strTitel As String, ByVal dblHoechst As Double, Optional ByVal dblWertVorgabe As Double = 0)

        MyBase.New()

        'Kontrollen initialisieren
        frKarte = New LawRahmen
        lblGebuehr = New Label
        lblBetrag = New Label
        txtBetrag = New TextBox
        lblBetragZusatz = New Label
        lblWert = New Label
        txtWert = New TextBox
        lblWertZusatz = New Label
        lblHinweis = New Label
        btnOK = New LawSchaltflaeche
        btnAbbrechen = New LawSchaltflaeche

        'Werte zuweisen
        dblHoechstbetrag = dblHoechst

        'Eigenschaften Fenster setzen
        Text = "QuanoBex RVG premium: Betrag und Gegenstandswert"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        AutoScaleMode = AutoScaleMode.None
        Font = New Font("Segoe UI", 9)
        BackColor = Farbe.Grund
        ClientSize = New Size(P(560), P(286))

        'Kontrollen zeichnen

        'Rahmen
        frKarte.Text = "Betrag und Gegenstandswert"
        frKarte.SetBounds(P(16), P(16), P(528), P(206))

        'Überschrift
        lblGebuehr.Text = strTitel
        ' With mnemonics off, an ampersand in the caller's title is shown as text instead of
        ' marking an access key.
        lblGebuehr.UseMnemonic = False
        lblGebuehr.AutoEllipsis = True
        lblGebuehr.ForeColor = Farbe.Akzent
        lblGebuehr.SetBounds(P(16), P(40), P(496), P(20))

        'Betrag
        lblBetrag.Text = "&Betrag (netto)"
        lblBetrag.ForeColor = Farbe.Nebentext
        lblBetrag.SetBounds(P(16), P(79), P(190), P(22))

        txtBetrag.BorderStyle = BorderStyle.FixedSingle
        txtBetrag.SetBounds(P(215), P(76), P(140), P(23))
        txtBetrag.TextAlign = HorizontalAlignment.Right
        ' A positive limit pre-fills the amount with the limit itself, formatted with group
        ' separators and two decimals in the current culture. A limit of 0 or less leaves the
        ' field empty and means there is no cap.
        If dblHoechstbetrag > 0 Then txtBetrag.Text = Format(dblHoechstbetrag, "#,##0.00")

        lblBetragZusatz.Text = "€" & If(dblHoechstbetrag > 0, "    höchstens " & Format(dblHoechstbetrag, "#,##0.00 €"), "")
        lblBetragZusatz.ForeColor = Farbe.Nebentext
        lblBetragZusatz.SetBounds(P(359), P(79), P(153), P(22))

        'Wert
        lblWert.Text = "&Gegenstandswert"
        lblWert.ForeColor = Farbe.Nebentext
        lblWert.SetBounds(P(16), P(113), P(190), P(22))

        txtWert.BorderStyle = BorderStyle.FixedSingle
        txtWert.SetBounds(P(215), P(110), P(140), P(23))
        txtWert.TextAlign = HorizontalAlignment.Right
        ' The default of 0 leaves the field blank, which btnOK_Click accepts as no value.
        If dblWertVorgabe > 0 Then txtWert.Text = Format(dblWertVorgabe, "#,##0.00")

        lblWertZusatz.Text = "€    kann leer bleiben"
        lblWertZusatz.ForeColor = Farbe.Nebentext
        lblWertZusatz.SetBounds(P(359), P(113), P(153), P(22))

        'Hinweis zur Anrechnung
        lblHinweis.Text = "Wichtig für eine spätere Anrechnung nach § 34 Abs. 2 RVG: Angerechnet wird nur der Anteil der Vergütung, der auf denselben Gegenstand entfällt."
        lblHinweis.ForeColor = Farbe.Nebentext
        lblHinweis.SetBounds(P(16), P(150), P(496), P(40))

        'Kontrollen hinzufügen
        frKarte.Controls.AddRange(New Control() {lblGebuehr, lblBetrag, txtBetrag, lblBetragZusatz, lblWert, txtWert, lblWertZusatz, lblHinweis})

        'Schaltflächen
        btnOK.Text = "&OK"
        btnOK.Hauptschaltflaeche = True
        btnOK.SetBounds(P(304), P(238), P(116), P(32))

        btnAbbrechen.Text = "&Abbrechen"
        btnAbbrechen.SetBounds(P(428), P(238), P(116), P(32))
        ' Only this button closes the dialog by itself; btnOK has no DialogResult, so clicking it
        ' or pressing Enter just runs btnOK_Click, and the dialog stays open until that handler
        ' assigns OK.
        btnAbbrechen.DialogResult = DialogResult.Cancel

        'Kontrollen zu Formular hinzufügen
        Controls.AddRange(New Control() {frKarte, btnOK, btnAbbrechen})

        'Standardschaltflächen definieren
        AcceptButton = btnOK
        CancelButton = btnAbbrechen

        'Ereignisse
        AddHandler btnOK.Click, AddressOf btnOK_Click
        ' Selecting all the text on entry lets a typed number replace the pre-filled one instead
        ' of being appended to it.
        AddHandler txtBetrag.Enter, Sub() txtBetrag.SelectAll()
        AddHandler txtWert.Enter, Sub() txtWert.SelectAll()

    End Sub

    ''' <summary>
    ''' Checks the amount, then the cap, then the value, in that order. The first failure shows a
    ''' message, focuses the field and returns without setting DialogResult, so the dialog stays
    ''' open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strBetrag, strWert As String
        ' A typed euro sign is stripped before parsing, so "100 €" and "100" read alike; IsNumeric
        ' and CDbl use the current culture's separators.
        strBetrag = txtBetrag.Text.Replace("€", "").Trim
        strWert = txtWert.Text.Replace("€", "").Trim

        'Betrag muss eine Zahl größer 0 sein
        If Not IsNumeric(strBetrag) OrElse CDbl(strBetrag) <= 0 Then
            MsgBox("Bitte geben Sie den Betrag als Zahl größer 0 ein.", vbInformation, "QuanoBex: Betrag")
            txtBetrag.Focus()
            Exit Sub
        End If

        'Betrag darf nicht über Höchstbetrag liegen
        Betrag = Math.Round(CDbl(strBetrag), 2)
        ' The cap applies to the rounded amount: with a limit of 500, an entry of 500.004 rounds
        ' to 500.00 and passes, while 600 is rejected and the field is reset to the limit. A limit
        ' of 0 or less skips this check.
        If dblHoechstbetrag > 0 And Betrag > dblHoechstbetrag Then
            MsgBox("Der Betrag überschreitet den Höchstbetrag von " & Format(dblHoechstbetrag, "#,##0.00 €") & ".", vbInformation, "QuanoBex: Betrag")
            txtBetrag.Text = Format(dblHoechstbetrag, "#,##0.00")
            txtBetrag.Focus()
            Exit Sub
        End If

        'Wert darf leer sein, sonst muss eine Zahl größer 0 sein
        Wert = 0
        ' A blank field is valid and leaves Wert at 0; any other text must parse to a number above
        ' 0, so an entry of 0 or a negative number is rejected rather than treated as blank.
        If strWert <> "" Then
            If Not IsNumeric(strWert) OrElse CDbl(strWert) <= 0 Then
                MsgBox("Bitte geben Sie den Gegenstandswert als Zahl größer 0 ein oder lassen Sie das Feld leer.", vbInformation, "QuanoBex: Gegenstandswert")
                txtWert.Focus()
                Exit Sub
            End If
            Wert = Math.Round(CDbl(strWert), 2)
        End If

        'Return-Wert übergeben
        DialogResult = DialogResult.OK
    End Sub
End Class
