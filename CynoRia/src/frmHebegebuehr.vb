Imports System.Windows.Forms

<System.ComponentModel.DesignerCategory("Code")>
Public Class frmHebegebuehr
    Inherits System.Windows.Forms.Form
    ' Eingabe des aus- bzw. zurückgezahlten Betrags für die Hebegebühr Nr. 1009 VV

    Private ReadOnly lblBetrag As New System.Windows.Forms.Label
    Private ReadOnly txtBetrag As New Windows.Forms.TextBox
    Private ReadOnly lblDatum As New System.Windows.Forms.Label
    Private ReadOnly dtpDatum As New System.Windows.Forms.DateTimePicker
    Private ReadOnly lblGebuehr As New Windows.Forms.Label
    Private ReadOnly lblHinweis As New System.Windows.Forms.Label
    Private ReadOnly btnOK As New System.Windows.Forms.Button
    Private ReadOnly btnAbbrechen As New System.Windows.Forms.Button

    ''' <summary>
    ''' Multiplies a layout size by DpiFaktor and converts it with CInt, which rounds halves to
    ''' even: with a factor of 1,25, P(22) = 27,5 becomes 28.
    ''' </summary>
    Private Function P(ByVal n As Integer) As Integer
        Return CInt(n * DpiFaktor)
    End Function

    ''' <summary>
    ''' Removes a € sign and outer blanks, then parses with German rules, so "1.234,56 €" gives
    ''' 1234,56. Zero, negative or unparsable input returns False, and decBetrag may still hold a
    ''' parsed value that is zero or negative.
    ''' </summary>
    Private Function Betrag_lesen(ByRef decBetrag As Decimal) As Boolean
        ' Einen Euro-Betrag größer 0 aus dem Textfeld txtBetrag als Zahl lesen
        Return Decimal.TryParse(txtBetrag.Text.Replace("€", "").Trim _
                                , Globalization.NumberStyles.Number _
                                , Globalization.CultureInfo.GetCultureInfo("de-DE") _
                                , decBetrag) AndAlso decBetrag > 0
    End Function

    Private Sub Gebuehr_anzeigen()
        ' Hebegebühr zum eingegebenen Betrag zur Anzeige bringen
        Dim decBetrag As Decimal

        ' Runs on every TextChanged, so unfinished input only shows a dash and never raises a
        ' message.
        If Betrag_lesen(decBetrag) Then
            lblGebuehr.Text = "Hebegebühr: " & Hebegebuehr(decBetrag).ToString("#,##0.00 €")
        Else
            lblGebuehr.Text = "Hebegebühr: –"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim decBetrag As Decimal

        ' Without a valid amount DialogResult stays unset, so the dialog stays open and the three
        ' result properties keep their previous values.
        If Not Betrag_lesen(decBetrag) Then
            MsgBox("Bitte geben Sie den aus- bzw. zurückgezahlten Betrag als Zahl größer 0 ein.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "QuanoBex: Hebegebühr")
            txtBetrag.Focus()
            Exit Sub
        End If
        ' The fee is computed from the amount after rounding to two places with the default
        ' to-even rounding (10,005 becomes 10,00), so Gebuehr always matches the stored Betrag.
        Betrag = Math.Round(decBetrag, 2)
        Gebuehr = Hebegebuehr(Betrag)
        ' The CType gives both branches the type Date?, so an unchecked picker yields Nothing and
        ' not Date.MinValue.
        Datum = If(dtpDatum.Checked, dtpDatum.Value.Date, CType(Nothing, Date?))
        ' Setting DialogResult closes the modal form; callers should read Betrag, Gebuehr and
        ' Datum only after the result OK.
        DialogResult = DialogResult.OK
    End Sub

    Public Sub New()
        MyBase.New()

        Me.Text = "QuanoBex: Hebegebühr Nr. 1009 VV"
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        ' Scaling is off because every size and position already goes through P.
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.None
        Me.Font = New Font("Segoe UI", 9)
        Me.ClientSize = New System.Drawing.Size(P(560), P(300))

        ' The ampersand makes Alt+A a mnemonic that moves focus to the next control in tab order.
        lblBetrag.Text = "&Aus- bzw. zurückgezahlter Betrag:"
        lblBetrag.SetBounds(P(20), P(22), P(360), P(22))
        txtBetrag.SetBounds(P(400), P(20), P(140), P(22))
        txtBetrag.TextAlign = HorizontalAlignment.Right

        lblDatum.Text = "&Datum der Auszahlung (abwählbar):"
        lblDatum.SetBounds(P(20), P(60), P(360), P(22))
        dtpDatum.SetBounds(P(400), P(58), P(140), P(22))
        dtpDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        ' The checkbox lets the user leave out the date; its Checked state decides in btnOK_Click
        ' whether Datum is Nothing.
        dtpDatum.ShowCheckBox = True
        dtpDatum.Checked = True
        dtpDatum.Value = Today

        lblGebuehr.Text = "Hebegebühr: –"
        lblGebuehr.Font = New Font(Me.Font, FontStyle.Bold)
        lblGebuehr.SetBounds(P(20), P(98), P(520), P(22))

        lblHinweis.Text = "Jede Aus- oder Rückzahlung ist gesondert abzurechnen (Anm. Abs. 3). " _
                   & "Keine Hebegebühr, soweit Kosten an ein Gericht oder eine Behörde " _
                   & "weitergeleitet, eingezogene Kosten an den Auftraggeber abgeführt oder " _
                   & "eingezogene Beträge auf die Vergütung verrechnet werden (Anm. Abs. 5)."
        lblHinweis.SetBounds(P(20), P(130), P(520), P(100))
        lblHinweis.ForeColor = System.Drawing.Color.DimGray

        btnOK.Text = "&OK"
        btnOK.SetBounds(P(300), P(248), P(115), P(34))

        btnAbbrechen.Text = "Abb&rechen"
        btnAbbrechen.SetBounds(P(425), P(248), P(115), P(34))
        ' Cancel closes the dialog without writing any result property.
        btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Controls.AddRange(New System.Windows.Forms.Control() _
            {lblBetrag, txtBetrag, lblDatum, dtpDatum, lblGebuehr, lblHinweis, btnOK, btnAbbrechen})

        ' Enter also triggers btnOK_Click, so validation runs as well.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnAbbrechen

        AddHandler btnOK.Click, AddressOf btnOK_Click
        ' Recomputes the displayed fee on each change of the amount field.
        AddHandler txtBetrag.TextChanged, Sub() Gebuehr_anzeigen()
        ' Selecting everything on focus lets new input replace the old amount.
        AddHandler txtBetrag.Enter, Sub() txtBetrag.SelectAll()

    End Sub

    ''' <summary>
    ''' aus- bzw. zurückgezahlter Betrag
    ''' </summary>
    Public Property Betrag As Decimal

    ''' <summary>
    ''' berechnete Hebegebühr
    ''' </summary>
    Public Property Gebuehr As Decimal

    ''' <summary>
    ''' Datum der Auszahlung, Nothing für abgewählt
    ''' </summary>
    Public Property Datum As Date?

End Class
