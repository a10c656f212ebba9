''' <summary>
''' Dialog that asks for an object value and, when set up, a fee rate within a range. It hands
''' results back through the shared variables dblWert and dblGebuehrensatz and appends text to
''' strBegruendung. Callers must call Satzrahmen_setzen and/or Wert_vorgeben before showing it,
''' because the fields are filled from these settings when the form becomes visible. OK validates
''' the entries, adds a justification chosen by intGebuehrennummer and ends with OK. Cancel, or
''' closing without OK, sets dblWert to -1, and FormClosed clears the setup for the next use.
''' </summary>
Public Class frmWert

    Private bolSatzAbfragen As Boolean                                  'welche Art der Abfrage: Wert- oder Satzrahmengebühr?
    Private dblSatzUntergrenze As Double                                'untere Grenze für einen Satzrahmen
    Private dblSatzObergrenze As Double                                 'obere Grenze für einen Satzrahmen
    Private dblSchwellensatz As Double                                  'Schwellensatz
    Private dblWertVorgabe As Double                                    'eine bestimmte Wertvorgabe

    Private Sub Bildschirm_einpassen(sender As Object, e As EventArgs) Handles Me.Load
        modDesign.In_Bildschirm_einpassen(Me)

    End Sub

    ''' <summary>
    ''' A threshold of 0 means no threshold. Equal bounds mean a fixed rate. The settings last until
    ''' the form closes.
    ''' </summary>
    Public Sub Satzrahmen_setzen(dblUntergrenze As Double, dblObergrenze As Double, Optional dblSchwelle As Double = 0)

        bolSatzAbfragen = True
        dblSatzUntergrenze = dblUntergrenze
        dblSatzObergrenze = dblObergrenze
        dblSchwellensatz = dblSchwelle

    End Sub

    ''' <summary>
    ''' Only a value above 0 pre-fills the value field.
    ''' </summary>
    Public Sub Wert_vorgeben(dblWert As Double)

        dblWertVorgabe = dblWert

    End Sub

    ''' <summary>
    ''' Runs each time the form is shown, so a reused instance is refilled from the current
    ''' settings.
    ''' </summary>
    Private Sub frmWert_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        If Me.Visible Then

            lblGebuehr.Text = ""

            If Not frmStrafkosten.lvAuswahl2.FocusedItem Is Nothing Then
                lblGebuehr.Text = frmStrafkosten.lvAuswahl2.FocusedItem.Text
            End If

            ' The rate stays read-only unless a real range was set below.
            lblGebuehrenSatz.Enabled = False
            txtGebuhrenSatz.Enabled = False

            txtGebuhrenSatz.Text = ""
            lblSatzrahmen.Text = ""

            If bolSatzAbfragen Then

                If dblSchwellensatz > 0 Then
                    txtGebuhrenSatz.Text = Format(dblSchwellensatz, "0.0#")
                Else
                    ' Without a threshold, the suggested rate is the midpoint rounded to 2 places;
                    ' a range of 0.5 to 1.3 suggests 0.9.
                    txtGebuhrenSatz.Text = Format(Math.Round((dblSatzUntergrenze + dblSatzObergrenze) / 2, 2), "0.0#")
                End If

                ' With equal bounds the midpoint equals the bound, so the fixed rate is shown but
                ' not editable, and Satz_pruefen still accepts it.
                If dblSatzUntergrenze <> dblSatzObergrenze Then
                    lblSatzrahmen.Text = "Rahmen " & Format(dblSatzUntergrenze, "0.0#") & " bis " & Format(dblSatzObergrenze, "0.0#") & If(dblSchwellensatz > 0, ", Schwelle " & Format(dblSchwellensatz, "0.0#"), "")
                    lblGebuehrenSatz.Enabled = True
                    txtGebuhrenSatz.Enabled = True
                Else
                    lblSatzrahmen.Text = "fester Satz"
                End If

            ElseIf dblGebuehrensatz > 0 Then
                ' Outside range mode, a rate stored earlier is shown as a fixed rate.
                txtGebuhrenSatz.Text = Format(dblGebuehrensatz, "0.0#")
                lblSatzrahmen.Text = "fester Satz"
            End If

            If dblWertVorgabe > 0 Then
                txtWert.Text = Format(dblWertVorgabe, "#,##0.00")
                ' With the value already given, focus jumps to an editable rate so the user can
                ' overtype it.
                If txtGebuhrenSatz.Enabled Then
                    Me.ActiveControl = txtGebuhrenSatz
                    txtGebuhrenSatz.SelectAll()
                End If
            End If

        End If

    End Sub

    Private Sub frmWert_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Resets to plain value mode, so the next caller must call Satzrahmen_setzen again to get
        ' a rate range. Closed without OK, e.g. by the close box, the dialog counts as cancelled.
        If Me.DialogResult <> DialogResult.OK Then dblWert = -1
        bolSatzAbfragen = False
        dblWertVorgabe = 0

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' An empty value field keeps the dblWert held before. A negative result from ZahlPruefen
        ' rejects the entry and keeps the dialog open.
        If txtWert.Text <> "" Then
            Dim clsPruefen As New clsHilfsfunktionen
            With clsPruefen
                Dim strTemp As String = txtWert.Text
                If .ZahlPruefen(strTemp) < 0 Then
                    txtWert.Focus()
                    Exit Sub
                End If
            End With
            dblWert = CDbl(txtWert.Text)
        End If

        ' The rate is checked only in range mode, and only a passing check stores
        ' dblGebuehrensatz.
        If Not bolSatzAbfragen OrElse Satz_pruefen() Then

            ' Example: for 4142 a value of 29.99 adds no text, while 30 does. 4143 to 4145 always
            ' add text, 1000 has its own wording, 1001 to 3999 use the generic wording, and any
            ' other number adds nothing.
            Select Case intGebuehrennummer
                Case 4142, 5116
                    If dblWert >= 30 Then
                        Begruendung_ergaenzen("Die Verf.-Geb. Nr. " & intGebuehrennummer)
                    End If
                Case 4143 To 4145
                    Begruendung_ergaenzen("Die Verf.-Geb. Nr. " & intGebuehrennummer)
                Case 1000
                    Begruendung_ergaenzen("Die Einigungsgebühr")
                Case 1001 To 1999
                    Begruendung_ergaenzen("Die Gebühr Nr. " & intGebuehrennummer)
                Case 2000 To 3999
                    Begruendung_ergaenzen("Die Gebühr Nr. " & intGebuehrennummer)
            End Select

            ' Mono gibt das Hauptfenster nur frei, wenn der Dialog mit einem Ergebnis endet.
            Me.DialogResult = DialogResult.OK
            ' The caller reads the results from the shared variables, not from the disposed
            ' controls.
            Me.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Adds text only when a subject was entered. Entries are separated by a blank line, giving for
    ''' example "Die Gebühr Nr. 2300 entsteht nach einem Wert von …".
    ''' </summary>
    Private Sub Begruendung_ergaenzen(strGebuehr As String)

        If Trim(txtGegenstand.Text) <> "" Then

            Dim strText As String = strGebuehr & " entsteht nach einem Wert von " & Zahl_pruefen(txtWert.Text) & " € für den folgenden Gegenstand: " & Trim(txtGegenstand.Text)
            If strBegruendung <> "" Then
                strBegruendung = strBegruendung & vbCrLf & vbCrLf & strText
            Else
                strBegruendung = strText
            End If

        End If

    End Sub


    ''' <summary>
    ''' -1 tells the caller that no value was chosen.
    ''' </summary>
    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click

        dblWert = -1
        Me.DialogResult = DialogResult.Cancel
        Me.Dispose()

    End Sub

    Private Function Satz_pruefen() As Boolean

        Satz_pruefen = True
        ' A dot is turned into a comma, so both are accepted as the decimal sign.
        Dim strSatz As String = Trim(txtGebuhrenSatz.Text).Replace(".", ",")
        If Not IsNumeric(strSatz) Then
            MsgBox("Bitte geben Sie den Gebührensatz als Zahl ein (z.B. 0,8).", vbInformation, "QuanoBex RVG premium: Gebührensatz")
            txtGebuhrenSatz.Focus()
            Satz_pruefen = False
        Else
            ' Rounding comes before the range check, so 2.504 becomes 2.5 and passes an upper
            ' bound of 2.5.
            Dim dblSatz As Double = Math.Round(CDbl(strSatz), 2)
            If dblSatz < dblSatzUntergrenze Or dblSatz > dblSatzObergrenze Then
                MsgBox("Der Gebührensatz muss zwischen " & Format(dblSatzUntergrenze, "0.0#") & " und " & Format(dblSatzObergrenze, "0.0#") & " liegen.", vbInformation, "QuanoBex RVG premium: Gebührensatz")
                txtGebuhrenSatz.SelectAll()
                txtGebuhrenSatz.Focus()
                Satz_pruefen = False
            ElseIf dblSchwellensatz > 0 And dblSatz > dblSchwellensatz AndAlso Not Schwelle_bestaetigen(dblSchwellensatz) Then
                txtGebuhrenSatz.SelectAll()
                txtGebuhrenSatz.Focus()
                Satz_pruefen = False
            Else
                dblGebuehrensatz = dblSatz
            End If
        End If

    End Function

    Private Sub txtWert_Leave(sender As Object, e As EventArgs) Handles txtWert.Leave

        ' Skips the check when the user is heading for Cancel, either as the active control or
        ' under a pressed left mouse button, so an invalid value can't block cancelling.
        If Me.ActiveControl IsNot btnAbbrechen Then
            If Not (MouseButtons = Windows.Forms.MouseButtons.Left AndAlso btnAbbrechen.ClientRectangle.Contains(btnAbbrechen.PointToClient(Control.MousePosition))) Then
                txtWert.Text = Zahl_pruefen(txtWert.Text)
                ' An invalid or empty entry becomes 0,00, selected and keeping focus, so the user
                ' must enter a value or cancel.
                If txtWert.Text = "" Then
                    txtWert.Text = "0,00"
                    txtWert.Select(0, txtWert.Text.Length)
                    txtWert.Focus()
                End If
            End If
        End If

    End Sub

End Class
