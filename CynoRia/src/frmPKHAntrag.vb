' Edits a clsPKHAntrag in a dialog. The constructor stores a copy in Daten, Load fills the
' controls from it, and cmdOK_Click validates all inputs and writes them back into Daten before
' closing with OK. For the business fee, the rate, value and amount fields keep each other in step
' through their TextChanged handlers. These call Betrag_aus_Satz or Satz_aus_Betrag depending on
' whether the amount counts as typed by hand. The bolSetzen flag is raised around programmatic
' text changes so the handlers skip them and the fields do not retrigger each other.
Imports System.Globalization

''' <summary>
''' Nebendialog zum Antrag auf Festsetzung der PKH-Vergütung (§ 55 RVG):
''' erfasst die Erklärungen zu Zahlungen (§ 58 RVG), außergerichtlicher
''' Vertretung/Geschäftsgebühr, Versicherungen und weiteren Begründungen.
''' </summary>
Public Class frmPKHAntrag

    Private ReadOnly objTabelle As clsGebuehrentabelle
    Private ReadOnly intVersion As Integer
    ''' <summary>
    ''' True while the code itself writes into fields; every TextChanged handler returns at once
    ''' while it is set, which keeps rate and amount from recomputing each other in a loop.
    ''' </summary>
    Private bolSetzen As Boolean

    ' Betrag frei eingegeben (nicht aus Satz und Wert berechnet)?
    Private bolBetragVonHand As Boolean

    ''' <summary>
    ''' Daten is taken from objDaten.Kopie() rather than objDaten itself, or is a new clsPKHAntrag
    ''' when Nothing is passed; table and version are used only by the fee calculations below.
    ''' </summary>
    Public Sub New(ByVal objDaten As clsPKHAntrag, ByVal objTabelle As clsGebuehrentabelle, ByVal intVersion As Integer)
        InitializeComponent()
        _Daten = If(objDaten Is Nothing, New clsPKHAntrag(), objDaten.Kopie())
        Me.objTabelle = objTabelle
        Me.intVersion = intVersion
    End Sub

    Public ReadOnly Property Daten As clsPKHAntrag

    ''' <summary>
    ''' Fixed German culture regardless of machine settings: comma is the decimal separator and dot
    ''' the group separator, so "1.234,56" reads as 1234.56.
    ''' </summary>
    Private Shared ReadOnly ci As CultureInfo = CultureInfo.GetCultureInfo("de-DE")

    ' Geldbetrag einlesen: leer = 0 (nicht erhalten), kein gültiges Format = Nothing
    Friend Shared Function Betrag_lesen(ByVal txt As TextBox) As Decimal?
        ' The euro sign appended by Betrag_zeigen is stripped so a displayed value reads back
        ' unchanged.
        Dim strText As String = txt.Text.Replace("€", "").Trim()
        If strText = "" Then Return 0D
        Dim d As Decimal
        ' Negative numbers are rejected like malformed text. The value is rounded to cents, e.g.
        ' "12,346" gives 12.35.
        If Decimal.TryParse(strText, NumberStyles.Number, ci, d) AndAlso d >= 0D Then
            Return Math.Round(d, 2)
        End If
        Return Nothing
    End Function

    ' Gebührensatz einlesen: leer = 0, kein gültiges Format = Nothing
    Private Shared Function Satz_lesen(ByVal txt As TextBox) As Decimal?
        Dim strText As String = txt.Text.Trim()
        If strText = "" Then Return 0D
        Dim d As Decimal
        ' Rates are not rounded here; Satz_text shows at most four decimals.
        If Decimal.TryParse(strText, NumberStyles.Number, ci, d) AndAlso d >= 0D Then Return d
        Return Nothing
    End Function

    ' Geldbetrag anzeigen: 0 wird leer eingeblendet
    Friend Shared Sub Betrag_zeigen(ByVal txt As TextBox, ByVal d As Decimal)
        ' With de-DE, 1234.5 appears as "1.234,50 €", a form Betrag_lesen accepts again.
        txt.Text = If(d = 0D, "", d.ToString("#,##0.00", ci) & " €")
    End Sub

    ' Gebührensatz anzeigen: 0 wird leer eingeblendet (Nur-Betrag-Vergütung)
    Private Shared Function Satz_text(ByVal d As Decimal) As String
        ' At least one and at most four decimals: 1.3 shows "1,3", 0.65 shows "0,65".
        Return If(d = 0D, "", d.ToString("0.0###", ci))
    End Function

    Private Sub frmPKHAntrag_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Raised before filling, so the TextChanged handlers do not recompute rate or amount from
        ' half-loaded values.
        bolSetzen = True

        Betrag_zeigen(txtZahlungen58, Daten.Zahlungen58)
        Betrag_zeigen(txtVorschuesse47, Daten.Vorschuesse47)
        Betrag_zeigen(txtBeratung2501, Daten.Beratungshilfe2501)
        Betrag_zeigen(txtBeratung2503, Daten.Beratungshilfe2503)

        optNichtVertreten.Checked = (Daten.Vertretung = 1)
        optGeschaeftsgebuehr.Checked = (Daten.Vertretung = 2)
        ' An empty stored number defaults to 2300.
        cboGgNummer.Text = If(String.IsNullOrEmpty(Daten.GgNummer), "2300", Daten.GgNummer)
        txtGgSatz.Text = Satz_text(Daten.GgSatz)
        Betrag_zeigen(txtGgWert, Daten.GgWert)
        Betrag_zeigen(txtGgBetrag, Daten.GgBetrag)
        Betrag_zeigen(txtGgErhalten, Daten.GgErhalten)

        chkVersicherung7001.Checked = Daten.Versicherung7001
        chkVerzug.Checked = Daten.Verzug
        txtBegruendung.Text = Daten.Begruendung

        ' A stored amount counts as typed by hand, so a later change of the value derives the rate
        ' from it instead of overwriting it.
        bolBetragVonHand = (Daten.GgBetrag > 0D)
        bolSetzen = False
        ' Called explicitly so the enabled states match the loaded option even when no
        ' CheckedChanged event fired, e.g. when neither option is checked.
        Vertretung_einstellen()
    End Sub

    ' Nur-Betrag-Vergütung (VV 2302): es wird kein Satz erhoben
    Private Function Nur_Betrag() As Boolean
        ' Prefix test, so text that begins with the number but has more after it also matches.
        Return cboGgNummer.Text.Trim().StartsWith("2302")
    End Function

    ' Nummern mit festem Gebührensatz (VV 2301: 0,3; VV 2303: 1,5)
    Private Function Fester_Satz() As Decimal?
        Dim strNummer As String = cboGgNummer.Text.Trim()
        If strNummer.StartsWith("2301") Then Return 0.3D
        If strNummer.StartsWith("2303") Then Return 1.5D
        Return Nothing
    End Function

    ' Geschäftsgebühr-Angaben gehören nur zur Option „Geschäftsgebühr“; bei
    ' festem Satz und Nur-Betrag-Vergütung bleibt das Satzfeld gesperrt.
    Private Sub Vertretung_einstellen() Handles optNichtVertreten.CheckedChanged, optGeschaeftsgebuehr.CheckedChanged
        Dim bolGg As Boolean = optGeschaeftsgebuehr.Checked
        Dim c As Control
        For Each c In New Control() {lblGgNummer, cboGgNummer, lblGgBetrag, txtGgBetrag, lblGgErhalten, txtGgErhalten, lblGgHinweis}
            c.Enabled = bolGg
        Next c
        ' Rate and value are disabled for a flat-amount number; a fixed-rate number locks only the
        ' rate box, since the value is still needed to compute the amount.
        Dim bolFest As Boolean = Fester_Satz().HasValue
        lblGgSatz.Enabled = bolGg AndAlso Not Nur_Betrag()
        txtGgSatz.Enabled = bolGg AndAlso Not Nur_Betrag() AndAlso Not bolFest
        lblGgWert.Enabled = bolGg AndAlso Not Nur_Betrag()
        txtGgWert.Enabled = lblGgWert.Enabled
        ' With a fixed rate the amount is computed, so it is read-only.
        txtGgBetrag.ReadOnly = bolFest
    End Sub

    Private Sub cboGgNummer_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboGgNummer.TextChanged
        If bolSetzen Then Return
        Vertretung_einstellen()

        ' A flat amount has no rate or value; both are cleared under bolSetzen, and the amount
        ' stays as entered.
        If Nur_Betrag() Then
            bolSetzen = True
            txtGgSatz.Text = ""
            txtGgWert.Text = ""
            bolSetzen = False
            Return
        End If

        ' Switching to 2301, for example, writes "0,3" into the rate, clears the hand-entered flag
        ' and recomputes the amount from the value.
        If Fester_Satz().HasValue Then
            bolSetzen = True
            txtGgSatz.Text = Satz_text(Fester_Satz().Value)
            bolSetzen = False
            bolBetragVonHand = False
            Betrag_aus_Satz()
            Return
        End If

        ' freie Regelung: Betrag ggf. aus dem Satz nachziehen
        If Not bolBetragVonHand Then Betrag_aus_Satz()
    End Sub

    Private Sub txtGgSatz_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtGgSatz.TextChanged
        If bolSetzen Then Return
        ' Editing the rate makes the amount a derived figure again.
        bolBetragVonHand = False
        Betrag_aus_Satz()
    End Sub

    Private Sub txtGgWert_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtGgWert.TextChanged
        If bolSetzen Then Return
        ' With a fixed rate the amount always follows from rate and value, even after a manual
        ' entry.
        If bolBetragVonHand AndAlso Not Fester_Satz().HasValue Then
            ' Betrag wurde von Hand geändert: der Wert gibt nun den Satz vor
            Satz_aus_Betrag()
        Else
            Betrag_aus_Satz()
        End If
    End Sub

    Private Sub txtGgBetrag_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtGgBetrag.TextChanged
        If bolSetzen Then Return
        If Fester_Satz().HasValue Then Return   ' Betrag ist bei festem Satz gesperrt
        ' Any manual amount edit flags it as hand-entered and re-derives the rate, keeping the
        ' amount as typed.
        bolBetragVonHand = True
        Satz_aus_Betrag()
    End Sub

    ' Betrag aus Satz und Wert nach der Gebührentabelle (§ 13 RVG)
    Private Sub Betrag_aus_Satz()
        ' Both rate and value must parse and be positive; otherwise the amount is left untouched.
        If Nur_Betrag() OrElse objTabelle Is Nothing Then Return
        Dim dSatz As Decimal? = Satz_lesen(txtGgSatz)
        Dim dWert As Decimal? = Betrag_lesen(txtGgWert)
        If dSatz IsNot Nothing AndAlso dSatz > 0D AndAlso dWert IsNot Nothing AndAlso dWert > 0D Then
            Try
                bolSetzen = True
                ' Wertgebuehr gets the table and version from the constructor; the write happens
                ' under bolSetzen so the computed amount is not marked as hand-entered.
                Betrag_zeigen(txtGgBetrag, Wertgebuehr(objTabelle, intVersion, dWert.Value, dSatz.Value, 2, Verguetungsart.Wahlanwalt, False))
            Catch ex As Exception
                ' unvollständige Eingabe; Betrag bleibt, wie er ist
            Finally
                ' Reset in Finally so the flag cannot stay raised after an exception, which would
                ' silence all handlers.
                bolSetzen = False
            End Try
        End If
    End Sub

    ' Satz aus Betrag und Wert: Betrag / volle Gebühr nach dem Wert
    Private Sub Satz_aus_Betrag()
        If Nur_Betrag() OrElse objTabelle Is Nothing Then Return
        Dim dBetrag As Decimal? = Betrag_lesen(txtGgBetrag)
        Dim dWert As Decimal? = Betrag_lesen(txtGgWert)
        If dBetrag IsNot Nothing AndAlso dBetrag > 0D AndAlso dWert IsNot Nothing AndAlso dWert > 0D Then
            Try
                ' The rate is the amount divided by the full fee for the value, rounded to four
                ' places: amount 130 with a full fee of 100 gives 1.3, shown "1,3".
                Dim d2 As Decimal = objTabelle.Grundgebuehr(dWert.Value, False)
                ' Guards the division against a zero or negative full fee.
                If d2 <= 0D Then Return
                bolSetzen = True
                txtGgSatz.Text = Satz_text(Math.Round(dBetrag.Value / d2, 4))
            Catch ex As Exception
                ' unvollständige Eingabe; Satz bleibt, wie er ist
            Finally
                bolSetzen = False
            End Try
        End If
    End Sub

    ' beim Verlassen eines Geldbetragsfeldes auf Cent-Genauigkeit runden
    Private Sub Betrag_verlassen(ByVal sender As Object, ByVal e As EventArgs) Handles _
        txtZahlungen58.Leave, txtVorschuesse47.Leave, txtBeratung2501.Leave, txtBeratung2503.Leave,
        txtGgWert.Leave, txtGgBetrag.Leave, txtGgErhalten.Leave

        ' Shared by seven amount fields. Unparsable text is left as it is so cmdOK_Click can
        ' report it with the field's name.
        Dim txt As TextBox = CType(sender, TextBox)
        Dim d As Decimal? = Betrag_lesen(txt)
        If d IsNot Nothing Then
            bolSetzen = True
            Betrag_zeigen(txt, d.Value)
            bolSetzen = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the message and moves focus to the offending control; callers ignore the result and
    ''' leave with Exit Sub.
    ''' </summary>
    Private Function Fehler(ByVal strText As String, ByVal c As Control) As Boolean
        MsgBox(strText, MsgBoxStyle.Information, "QuanoBex: Antrag auf Festsetzung der PKH-Vergütung")
        c.Focus()
        Return True
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click

        ' Checked in this order; the first invalid field stops validation and gets the focus.
        Dim objFelder As Tuple(Of TextBox, String)() = {
            Tuple.Create(txtZahlungen58, "Vorschüsse und sonstige Zahlungen (§ 58 RVG)"),
            Tuple.Create(txtVorschuesse47, "Vorschüsse aus der Staatskasse (§ 47 RVG)"),
            Tuple.Create(txtBeratung2501, "Beratungsgebühr VV 2501"),
            Tuple.Create(txtBeratung2503, "Geschäftsgebühr VV 2503"),
            Tuple.Create(txtGgWert, "Wert der Geschäftsgebühr"),
            Tuple.Create(txtGgBetrag, "Betrag der Geschäftsgebühr"),
            Tuple.Create(txtGgErhalten, "Zahlung auf die Geschäftsgebühr")}
        For Each tpl As Tuple(Of TextBox, String) In objFelder
            If Betrag_lesen(tpl.Item1) Is Nothing Then
                Fehler("Bitte tragen Sie bei """ & tpl.Item2 & """ einen gültigen Betrag ein (oder lassen Sie das Feld leer)." _
                , tpl.Item1) : Exit Sub
            End If
        Next tpl

        ' The rate is checked even when its box is disabled.
        If Satz_lesen(txtGgSatz) Is Nothing Then
            Fehler("Bitte tragen Sie einen gültigen Gebührensatz ein, z.B. 1,3." _
            , txtGgSatz) : Exit Sub
        End If

        If Not optNichtVertreten.Checked AndAlso Not optGeschaeftsgebuehr.Checked Then
            Fehler("Bitte geben Sie an, ob Sie den Mandanten außergerichtlich vertreten haben" & vbNewLine _
        & "oder ob eine Geschäftsgebühr entstanden ist." _
            , optNichtVertreten) : Exit Sub
        End If

        If optGeschaeftsgebuehr.Checked Then
            If cboGgNummer.Text.Trim() = "" Then
                Fehler("Bitte geben Sie die Nummer der Geschäftsgebühr an (VV 2300 bis 2303)." _
            , cboGgNummer) : Exit Sub
            End If
            ' .Value cannot hit Nothing here because the loop above has already rejected every
            ' unparsable amount, including this one.
            If Betrag_lesen(txtGgBetrag).Value <= 0D Then
                Fehler("Bitte geben Sie den Betrag der Geschäftsgebühr an." _
            , txtGgBetrag) : Exit Sub
            End If
            ' Rate and value are required unless the number is a flat amount; focus goes to the
            ' rate when it is missing, otherwise to the value.
            If Not Nur_Betrag() AndAlso (Satz_lesen(txtGgSatz).Value <= 0D OrElse Betrag_lesen(txtGgWert).Value <= 0D) Then
                Fehler("Bitte geben Sie Gebührensatz und Gegenstandswert der Geschäftsgebühr an" & vbNewLine _
            & "(§ 55 Abs. 5 Satz 2 RVG)." _
            , If(Satz_lesen(txtGgSatz).Value <= 0D, txtGgSatz, txtGgWert)) : Exit Sub
            End If
        End If

        Daten.Zahlungen58 = Betrag_lesen(txtZahlungen58).Value
        Daten.Vorschuesse47 = Betrag_lesen(txtVorschuesse47).Value
        Daten.Beratungshilfe2501 = Betrag_lesen(txtBeratung2501).Value
        Daten.Beratungshilfe2503 = Betrag_lesen(txtBeratung2503).Value
        ' Stores 1 or 2, the same codes Load maps back onto the two options.
        Daten.Vertretung = If(optNichtVertreten.Checked, 1, 2)
        If optGeschaeftsgebuehr.Checked Then
            Daten.GgNummer = cboGgNummer.Text.Trim()
            ' A flat amount stores 0 for rate and value, whatever the boxes still hold.
            Daten.GgSatz = If(Nur_Betrag(), 0D, Satz_lesen(txtGgSatz).Value)
            Daten.GgWert = If(Nur_Betrag(), 0D, Betrag_lesen(txtGgWert).Value)
            Daten.GgBetrag = Betrag_lesen(txtGgBetrag).Value
            Daten.GgErhalten = Betrag_lesen(txtGgErhalten).Value
        Else
            Daten.GgSatz = 0D
            Daten.GgWert = 0D
            Daten.GgBetrag = 0D
            Daten.GgErhalten = 0D
        End If
        Daten.Versicherung7001 = chkVersicherung7001.Checked
        Daten.Verzug = chkVerzug.Checked
        Daten.Begruendung = txtBegruendung.Text.Trim()

        ' Setting DialogResult closes the modal dialog; the caller then reads Daten.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Bildschirm_einpassen(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Call In_Bildschirm_einpassen(Me, Nothing)
    End Sub

End Class
