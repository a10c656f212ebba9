Imports System.Globalization

''' <summary>
''' Eingabe einer Anrechnung auf eine Gebühr: Regel, Quelle und die Angaben, die die Art der Regel braucht.
''' Jede Zahl des Ergebnisses rechnet modAnrechnung.
''' </summary>
<System.ComponentModel.DesignerCategory("Code")>
Public Class frmAnrechnung
   Inherits Form

   Private Const TITEL = "QuanoBex RVG premium: Anrechnung"

   Public Property Eingabe As clsAnrechnungseingabe
   Public Property Ergebnis As clsAnrechnungsergebnis

   Private ReadOnly decZiel, decWert, decWerteAndere As Decimal
   Private ReadOnly lstRegeln As List(Of clsAnrechnungsregel)
   Private ReadOnly intRVG As Integer
   Private ReadOnly strSystemordner As String
   Private ReadOnly dicSummen As Dictionary(Of Integer, Decimal)
   Private ReadOnly lstQuellen As List(Of clsRechnungsquelle)
   Private ReadOnly lstQuellenAngezeigt As New List(Of clsRechnungsquelle)
   Private intQuellVersion As Integer
   Private bolFuellen As Boolean

   Private ReadOnly cboRegel As New ComboBox
   Private ReadOnly cboQuelle As New ComboBox
   Private ReadOnly txtSatz As New TextBox, txtWert As New TextBox, txtBetrag As New TextBox
   Private ReadOnly txtBeratungWert As New TextBox, txtGemeinsamerWert As New TextBox
   Private ReadOnly txtSatz2 As New TextBox, txtWert2 As New TextBox, txtText As New TextBox
   Private ReadOnly chkAbgerechnet As New CheckBox
   Private ReadOnly lblErgebnis As New Label
   Private ReadOnly hwRegel As New LawHinweis
   Private ReadOnly btnOK As New LawSchaltflaeche
   Private ReadOnly btnAbbrechen As New LawSchaltflaeche
   ' Eingabezeilen in ihrer Reihenfolge: Beschriftung und Feld
   Private ReadOnly lstZeilen As New List(Of Tuple(Of Label, Control))
   ' Die Felder, die die gewählte Regel braucht
   Private ReadOnly setAktiv As New HashSet(Of Control)

   ''' <summary>Rechnet einen Wert auf die Bildschirmauflösung um.</summary>
   Private Function P(n As Integer) As Integer
      Return CInt(n * DpiFaktor)
   End Function

   Public Sub New(ByVal strGebuehr As String, ByVal decZiel As Decimal, ByVal decWert As Decimal, ByVal lstRegeln As List(Of clsAnrechnungsregel),
                  ByVal intRVG As Integer, ByVal strSystemordner As String, ByVal dicSummen As Dictionary(Of Integer, Decimal),
                  ByVal objVorgabe As clsAnrechnungseingabe, ByVal decWerteAndere As Decimal, ByVal lstQuellen As List(Of clsRechnungsquelle))
      Me.decZiel = decZiel : Me.decWert = decWert : Me.decWerteAndere = decWerteAndere
      Me.lstRegeln = If(lstRegeln, New List(Of clsAnrechnungsregel))
      Me.intRVG = intRVG : Me.strSystemordner = strSystemordner
      Me.dicSummen = If(dicSummen, New Dictionary(Of Integer, Decimal))
      Me.lstQuellen = If(lstQuellen, New List(Of clsRechnungsquelle))

      Me.Text = TITEL
      Me.FormBorderStyle = FormBorderStyle.FixedDialog
      Me.MaximizeBox = False : Me.MinimizeBox = False
      Me.ShowInTaskbar = False
      Me.StartPosition = FormStartPosition.CenterParent
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      Me.Font = New Font("Segoe UI", 9)
      Me.BackColor = Farbe.Flaeche
      Me.ClientSize = New Size(P(560), P(470))

      Dim lblGebuehr As New Label With {.AutoSize = False, .Font = New Font(Me.Font, FontStyle.Bold)}
      lblGebuehr.Text = "Anrechnung auf: " & strGebuehr & " (" & Euro(decZiel) & ")"
      lblGebuehr.SetBounds(P(16), P(12), P(528), P(36))

      '  Regeln, zuletzt die freie Eingabe ohne Regel
      cboRegel.DropDownStyle = ComboBoxStyle.DropDownList
      For Each r In Me.lstRegeln
         cboRegel.Items.Add(Quellentext(r) & " " & r.Bezeichnung & If(r.Fundstelle <> "", ", " & r.Fundstelle, ""))
      Next
      cboRegel.Items.Add("Freie Eingabe (ohne Anrechnungsregel)")
      cboQuelle.DropDownStyle = ComboBoxStyle.DropDownList
      chkAbgerechnet.Text = "bereits abgerechneten Betrag anrechnen"
      chkAbgerechnet.AutoSize = True

      For Each z In {Tuple.Create("Regel", CType(cboRegel, Control)), Tuple.Create("Quelle", CType(cboQuelle, Control)),
                     Tuple.Create("Gebührensatz", CType(txtSatz, Control)), Tuple.Create("Gegenstandswert (€)", CType(txtWert, Control)),
                     Tuple.Create("", CType(chkAbgerechnet, Control)), Tuple.Create("Betrag (€)", CType(txtBetrag, Control)),
                     Tuple.Create("Wert der Beratung (€)", CType(txtBeratungWert, Control)), Tuple.Create("Gemeinsamer Wert (€)", CType(txtGemeinsamerWert, Control)),
                     Tuple.Create("Satz nicht rechtshängig", CType(txtSatz2, Control)), Tuple.Create("Wert nicht rechtshängig (€)", CType(txtWert2, Control)),
                     Tuple.Create("Text der Zeile", CType(txtText, Control))}
         Dim lbl As New Label With {.Text = z.Item1, .AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
         If TypeOf z.Item2 Is TextBox Then DirectCast(z.Item2, TextBox).BorderStyle = BorderStyle.FixedSingle
         lstZeilen.Add(Tuple.Create(lbl, z.Item2))
         Me.Controls.Add(lbl) : Me.Controls.Add(z.Item2)
      Next

      hwRegel.Hinweistitel = "Anrechnungsregel"
      lblErgebnis.AutoSize = False
      lblErgebnis.BorderStyle = BorderStyle.FixedSingle
      lblErgebnis.BackColor = Color.White
      lblErgebnis.Padding = New Padding(P(4))
      lblErgebnis.SetBounds(P(16), P(336), P(528), P(80))

      btnOK.Text = "&Übernehmen"
      btnOK.Hauptschaltflaeche = True
      btnOK.SetBounds(P(284), P(426), P(120), P(32))
      btnAbbrechen.Text = "Abbrechen"
      btnAbbrechen.DialogResult = DialogResult.Cancel
      btnAbbrechen.SetBounds(P(424), P(426), P(120), P(32))
      hwRegel.SetBounds(P(16), P(426), P(200), P(32))

      Me.Controls.AddRange(New Control() {lblGebuehr, lblErgebnis, hwRegel, btnOK, btnAbbrechen})
      Me.AcceptButton = btnOK
      Me.CancelButton = btnAbbrechen

      '  Vorgabe übernehmen
      bolFuellen = True
      intQuellVersion = If(objVorgabe IsNot Nothing AndAlso objVorgabe.QuellVersion > 0, objVorgabe.QuellVersion, intRVG)
      Dim intRegel As Integer = 0
      If objVorgabe IsNot Nothing Then
         intRegel = Me.lstRegeln.FindIndex(Function(r) Gleiche_Regel(r, objVorgabe.Regel))
         If intRegel < 0 Then intRegel = If(objVorgabe.Regel Is Nothing, Me.lstRegeln.Count, 0)
         With objVorgabe
            txtSatz.Text = Zahltext(.Satz) : txtWert.Text = Zahltext(.Wert) : txtBetrag.Text = Zahltext(.Betrag)
            txtBeratungWert.Text = Zahltext(.BeratungWert) : txtGemeinsamerWert.Text = Zahltext(.GemeinsamerWert)
            txtSatz2.Text = Zahltext(.Satz2) : txtWert2.Text = Zahltext(.Wert2) : txtText.Text = .FreierText
            chkAbgerechnet.Checked = .AbgerechneterBetrag
         End With
      Else
         txtWert.Text = Zahltext(decWert)
      End If
      cboRegel.SelectedIndex = intRegel
      Quellen_anzeigen()
      If objVorgabe IsNot Nothing AndAlso objVorgabe.QuelleAngelegenheit <> "" Then
         Dim i As Integer = lstQuellenAngezeigt.FindIndex(Function(q) q.AngelegenheitId = objVorgabe.QuelleAngelegenheit AndAlso q.Schluessel = objVorgabe.QuelleGebuehr)
         If i >= 0 Then cboQuelle.SelectedIndex = i + 1
      End If
      bolFuellen = False
      Felder_anzeigen()
      Berechnen()

      AddHandler cboRegel.SelectedIndexChanged, Sub()
                                                   Quellen_anzeigen()
                                                   Felder_anzeigen()
                                                   Berechnen()
                                                End Sub
      AddHandler cboQuelle.SelectedIndexChanged, AddressOf Quelle_uebernehmen
      AddHandler chkAbgerechnet.CheckedChanged, Sub()
                                                   Felder_anzeigen()
                                                   Berechnen()
                                                End Sub
      For Each txt In {txtSatz, txtWert, txtBetrag, txtBeratungWert, txtGemeinsamerWert, txtSatz2, txtWert2, txtText}
         AddHandler txt.TextChanged, Sub() Berechnen()
      Next
      AddHandler btnOK.Click, AddressOf btnOK_Click
   End Sub

   ''' <summary>Die gewählte Regel, Nothing bei freier Eingabe</summary>
   Private Function Regel() As clsAnrechnungsregel
      Return If(cboRegel.SelectedIndex >= 0 AndAlso cboRegel.SelectedIndex < lstRegeln.Count, lstRegeln(cboRegel.SelectedIndex), Nothing)
   End Function

   ''' <summary>Eine Quelle wie "§ 34" steht für sich, sonst "Nr. 2300 VV"</summary>
   Private Shared Function Quellentext(r As clsAnrechnungsregel) As String
      Return If(r.Quelle.StartsWith("§", StringComparison.Ordinal), r.Quelle, Verfahrenstext(r))
   End Function

   ''' <summary>Eine gespeicherte Regel gilt als dieselbe, wenn Quelle, Ziele und Fundstelle übereinstimmen.</summary>
   Private Shared Function Gleiche_Regel(r As clsAnrechnungsregel, v As clsAnrechnungsregel) As Boolean
      If v Is Nothing Then Return False
      Return r Is v OrElse (r.Quelle = v.Quelle AndAlso r.GesamtTeil = v.GesamtTeil AndAlso r.Fundstelle = v.Fundstelle AndAlso r.Art = v.Art)
   End Function

   ''' <summary>Gebühren anderer Angelegenheiten, die die gewählte Regel anrechnet</summary>
   Private Sub Quellen_anzeigen()
      Dim r As clsAnrechnungsregel = Regel()
      lstQuellenAngezeigt.Clear()
      lstQuellenAngezeigt.AddRange(lstQuellen.FindAll(Function(q) r Is Nothing OrElse q.Nummer = r.Quelle OrElse q.Nummer = Hauptgebuehr(r)))
      cboQuelle.Items.Clear()
      cboQuelle.Items.Add("eigene Eingabe")
      For Each q In lstQuellenAngezeigt
         cboQuelle.Items.Add("Angelegenheit " & q.Ziffer & If(q.Titel <> "", " (" & q.Titel & ")", "") & ": " & q.Text)
      Next
      cboQuelle.SelectedIndex = 0
   End Sub

   ''' <summary>Die Werte der gewählten Gebühr einer anderen Angelegenheit übernehmen</summary>
   Private Sub Quelle_uebernehmen(sender As Object, e As EventArgs)
      If bolFuellen Then Exit Sub
      Dim q As clsRechnungsquelle = Quelle()
      If q IsNot Nothing Then
         bolFuellen = True
         If q.RVG > 0 Then intQuellVersion = q.RVG
         Dim r As clsAnrechnungsregel = Regel()
         If r IsNot Nothing AndAlso r.Art = Anrechnungsart.Satz Then
            chkAbgerechnet.Checked = False
            txtSatz.Text = Zahltext(q.Satz)
            ' Angerechnet wird höchstens aus dem Wert der Gebühr, auf die angerechnet wird.
            txtWert.Text = Zahltext(If(decWert > 0 AndAlso q.Wert > decWert, decWert, q.Wert))
         Else
            txtBetrag.Text = Zahltext(q.Betrag)
            If r IsNot Nothing AndAlso r.Art = Anrechnungsart.Beratung Then txtBeratungWert.Text = Zahltext(q.Wert)
         End If
         bolFuellen = False
      End If
      Felder_anzeigen()
      Berechnen()
   End Sub

   Private Function Quelle() As clsRechnungsquelle
      Return If(cboQuelle.SelectedIndex > 0, lstQuellenAngezeigt(cboQuelle.SelectedIndex - 1), Nothing)
   End Function

   ''' <summary>Nur die Felder zeigen, die die Art der Regel braucht, und sie untereinander anordnen.</summary>
   Private Sub Felder_anzeigen()
      Dim r As clsAnrechnungsregel = Regel()
      Dim art As Anrechnungsart = If(r Is Nothing, Anrechnungsart.Betrag, r.Art)
      Dim bolSatz As Boolean = r IsNot Nothing AndAlso (art = Anrechnungsart.Satz OrElse art = Anrechnungsart.Spezial)
      Dim bolAbgerechnet As Boolean = bolSatz AndAlso chkAbgerechnet.Checked
      setAktiv.Clear()
      setAktiv.Add(cboRegel)
      If cboQuelle.Items.Count > 1 Then setAktiv.Add(cboQuelle)
      If bolSatz AndAlso Not bolAbgerechnet Then setAktiv.Add(txtSatz)
      If bolSatz Then setAktiv.Add(txtWert) : setAktiv.Add(chkAbgerechnet)
      If Not bolSatz OrElse bolAbgerechnet Then setAktiv.Add(txtBetrag)
      If art = Anrechnungsart.Beratung Then setAktiv.Add(txtBeratungWert) : setAktiv.Add(txtGemeinsamerWert)
      If art = Anrechnungsart.Spezial AndAlso Not bolAbgerechnet Then
         setAktiv.Add(txtWert2)
         If Not Ist_Terminsregel(r) Then setAktiv.Add(txtSatz2)
      End If
      If r Is Nothing Then setAktiv.Add(txtText)
      ' Werte aus einer anderen Angelegenheit übernimmt das Programm bei jeder Neuberechnung wieder.
      For Each txt In {txtSatz, txtWert, txtBetrag, txtBeratungWert}
         txt.ReadOnly = Quelle() IsNot Nothing
      Next

      Dim intY As Integer = P(56)
      For Each z In lstZeilen
         z.Item1.Visible = setAktiv.Contains(z.Item2)
         z.Item2.Visible = z.Item1.Visible
         If Not z.Item1.Visible Then Continue For
         z.Item1.SetBounds(P(16), intY, P(180), P(24))
         z.Item2.SetBounds(P(200), intY, If(TypeOf z.Item2 Is ComboBox OrElse z.Item2 Is txtText, P(344), P(140)), P(24))
         intY += P(30)
      Next
      hwRegel.Visible = r IsNot Nothing
      If r IsNot Nothing Then hwRegel.Hinweistext = Quellentext(r) & " " & r.Bezeichnung & ", Anteil " & r.AnteilText &
         If(r.Hoechstsatz IsNot Nothing, ", höchstens " & Satztext(r.Hoechstsatz.Value), "") &
         If(r.Hoechstbetrag IsNot Nothing, ", höchstens " & Euro(r.Hoechstbetrag.Value), "") & ", " & r.Fundstelle &
         If(r.Hinweis <> "", vbCrLf & r.Hinweis, "")
   End Sub

   ''' <summary>Die Eingabe aus den Feldern bilden und mit modAnrechnung rechnen.</summary>
   Private Sub Berechnen()
      If bolFuellen Then Exit Sub
      Dim r As clsAnrechnungsregel = Regel()
      Dim q As clsRechnungsquelle = Quelle()
      Dim e As New clsAnrechnungseingabe With {
         .Regel = r, .QuellVersion = intQuellVersion, .RechnungsVersion = intRVG,
         .Satz = Zahl(txtSatz), .Wert = Zahl(txtWert), .AbgerechneterBetrag = setAktiv.Contains(chkAbgerechnet) AndAlso chkAbgerechnet.Checked,
         .Betrag = Zahl(txtBetrag), .BeratungWert = Zahl(txtBeratungWert), .GemeinsamerWert = Zahl(txtGemeinsamerWert),
         .FreierText = txtText.Text, .ZielWert = decWert, .Satz2 = Zahl(txtSatz2), .Wert2 = Zahl(txtWert2)}
      If q IsNot Nothing Then
         e.QuelleAngelegenheit = q.AngelegenheitId
         e.QuelleGebuehr = q.Schluessel
         e.QuelleHinweis = "aus Angelegenheit " & q.Ziffer
      End If
      ' Eine Anrechnung auf die Gebühren eines ganzen Teils geht auf deren Summe, abzüglich der schon dort angerechneten Werte.
      Dim decGrenze As Decimal = decZiel
      If r IsNot Nothing AndAlso r.GesamtTeil > 0 Then
         decGrenze = If(dicSummen.ContainsKey(r.GesamtTeil), dicSummen(r.GesamtTeil), 0D) - decWerteAndere
      End If
      Eingabe = e
      Try
         Ergebnis = Anrechnung_berechnen(e, Math.Max(decGrenze, 0D), clsGebuehrentabelle.Laden(clsGebuehrentabelle.Pfad(strSystemordner, intQuellVersion)))
         lblErgebnis.Text = "Anrechnung: −" & Euro(Ergebnis.Betrag) & If(Ergebnis.AufZielBegrenzt, " (auf die Gebühr begrenzt, § 15a Abs. 1 RVG)", "") & vbCrLf & Ergebnis.Text
      Catch ex As Exception
         Ergebnis = Nothing
         lblErgebnis.Text = "Die Anrechnung lässt sich nicht rechnen: " & ex.Message
      End Try
   End Sub

   Private Sub btnOK_Click(sender As Object, e As EventArgs)
      Berechnen()
      If Ergebnis Is Nothing OrElse (Eingabe.Regel Is Nothing AndAlso Eingabe.FreierText.Trim = "") Then
         MsgBox("Bitte vervollständigen Sie die Angaben zur Anrechnung.", MsgBoxStyle.Information, TITEL)
         Exit Sub
      End If
      Me.DialogResult = DialogResult.OK
   End Sub

   ''' <summary>Zahl in deutscher Schreibweise, leer oder unlesbar gilt 0</summary>
   Private Function Zahl(txt As TextBox) As Decimal
      Dim d As Decimal
      If Not setAktiv.Contains(txt) Then Return 0D
      Decimal.TryParse(txt.Text.Replace("€", "").Trim, NumberStyles.Number, CultureInfo.GetCultureInfo("de-DE"), d)
      Return d
   End Function

   Private Shared Function Zahltext(d As Decimal) As String
      Return If(d = 0D, "", d.ToString("#,##0.###", CultureInfo.GetCultureInfo("de-DE")))
   End Function
End Class
