' Drives the recipient and case-data part of the fee form: invoice-number mode, recipient name and
' address, letter salutation, address book, legal-aid (PKH) and appointed-defender (PV)
' declarations, party lines and service and due dates. Text-change handlers copy field contents
' into form-level variables such as strKaeuferName, strKaeuferStrasse, Briefanrede and
' GeschaeftszeichenR, which other code reads. Changes to the salutation combo, title, first name
' or name, plus address-book and case imports, all end in Empfaenger_aktualisieren, which rebuilds
' the recipient name and, unless chkBriefanredeAnpassen is checked, regenerates the salutation.
' Code that writes txtBriefanrede, cboAnrede or chkBriefanredeAnpassen sets bolEmpfaengerIntern
' before and clears it after, so the salutation handlers can skip their own follow-up steps.
' PKH_Karte_darstellen turns the flags bolPKH and bolPflichtverteidiger into button state, menu
' texts and locked invoice options.
Imports System.Runtime.InteropServices
Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only for the five identifiers listed; any other value from Rechnungsart_Kennung,
    ''' including an empty one, gives False.
    ''' </summary>
    Friend Function Ist_Antrag() As Boolean
        Select Case Rechnungsart_Kennung()
            Case "11RVG", "104ZPO", "106ZPO", "126ZPO", "464bStPOBaustein"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Checking optRNautomatisch raises its CheckedChanged handler, which fetches a fresh number
    ''' before Wahlanwalt_setzen runs.
    ''' </summary>
    Private Sub optVorschussrechnung_Click(sender As Object, e As EventArgs) Handles optVorschussrechnung.Click
        ' Vorschussrechnung
        optRNautomatisch.Checked = True
        Wahlanwalt_setzen()
    End Sub


    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck; each radio handler acts only for its own
    ''' checked state, so exactly one mode handler does the work per switch.
    ''' </summary>
    Private Sub optRNautomatisch_CheckedChanged(sender As Object, e As EventArgs) Handles optRNautomatisch.CheckedChanged
        If optRNautomatisch.Checked Then
            bolRechnungsnummerautomatisch = True
            ' Rechnungsnummer_ermitteln fills strRechnungsnummer, which the next line displays, so
            ' this call must come first.
            Rechnungsnummer_ermitteln()
            txtRNautomatisch.Text = strRechnungsnummer
            txtRNmanuell.Text = ""
            txtRNmanuell.Enabled = False
            Rechnungsnummer_Feld_zeigen()
        End If

    End Sub

    ''' <summary>
    ''' Exactly one box is visible; with optRNaus checked, optRNmanuell is unchecked, so the emptied
    ''' automatic box is the one shown.
    ''' </summary>
    Private Sub Rechnungsnummer_Feld_zeigen()
        txtRNmanuell.Visible = optRNmanuell.Checked
        txtRNautomatisch.Visible = Not optRNmanuell.Checked
    End Sub

    Private Sub optRNmanuell_CheckedChanged(sender As Object, e As EventArgs) Handles optRNmanuell.CheckedChanged
        If optRNmanuell.Checked Then
            ' Any manual number already typed stays; only the automatic number is cleared.
            bolRechnungsnummerautomatisch = False
            txtRNautomatisch.Text = ""
            txtRNmanuell.Enabled = True
            Rechnungsnummer_Feld_zeigen()
        End If

    End Sub

    Private Sub optRNaus_CheckedChanged(sender As Object, e As EventArgs) Handles optRNaus.CheckedChanged
        If optRNaus.Checked Then
            ' Both number boxes are emptied, so no number is shown in this mode.
            bolRechnungsnummerautomatisch = False
            txtRNautomatisch.Text = ""
            txtRNmanuell.Text = ""
            Rechnungsnummer_Feld_zeigen()
        End If

    End Sub

    ''' <summary>
    ''' Mirrors every change into GeschaeftszeichenR; Empfaenger_aus_Mandat writes the same variable
    ''' directly as well.
    ''' </summary>
    Private Sub txtGeschaeftszeichen_TextChanged(sender As Object, e As EventArgs) Handles txtGeschaeftszeichen.TextChanged
        GeschaeftszeichenR = txtGeschaeftszeichen.Text
    End Sub

    Private Sub txtGeschaeftszeichzenEmpfaenger_TextChanged(sender As Object, e As EventArgs) Handles txtGeschaeftszeichzenEmpfaenger.TextChanged
        strGeschaeftszeichenEmpfaenger = txtGeschaeftszeichzenEmpfaenger.Text
    End Sub
    ''' <summary>aktuell gewählte Anrede (Herr/Frau/Firma)</summary>
    Private ReadOnly Property Anrede() As String
        Get
            ' With nothing selected the property reports "Herr", so an empty combo is handled as a
            ' male person everywhere below.
            Return If(cboAnrede.SelectedItem IsNot Nothing, CStr(cboAnrede.SelectedItem), "Herr")
        End Get
    End Property

    ''' <summary>Ist der Auftraggeber als Person erfasst?</summary>
    Private Function Ist_Person() As Boolean
        ' Every value except "Firma" counts as a person, including items other than Herr and Frau.
        Return Anrede <> "Firma"
    End Function

    ''' <summary>Dient der Bildung des Anschriftenblocks:
    ''' verbindet die übergebenen Teile per Leerzeichen, überspringt leere bzw. nicht belegte Teile</summary>
    Private Shared Function Verbinden(ParamArray teile() As String) As String
        Dim aListe As New List(Of String)
        ' Example: (" Dr. ", "", "Eva", Nothing, "Muster") gives "Dr. Eva Muster"; Nothing and
        ' blank parts are dropped, and all-empty input gives "".
        For Each strTeil As String In teile
            If strTeil IsNot Nothing AndAlso strTeil.Trim() <> "" Then
                aListe.Add(strTeil.Trim())
            End If
        Next
        Return String.Join(" ", aListe)
    End Function

    ''' <summary>setzt den Namen bzw. die Firma des Mandanten (Rechnungsempfängers) zusammen</summary>
    Friend Function Empfaengername() As String
        ' For a company only the name field is used; any title or first name still in the boxes is
        ' ignored.
        If Not Ist_Person() Then
            Return txtKaeufer_Name.Text.Trim()
        End If
        Return Verbinden(txtKaeufer_Titel.Text, txtKaeufer_Vorname.Text, txtKaeufer_Name.Text)
    End Function

    ''' <summary>Bildet die Anschrift des Rechnungsempfängers als mehrzeiligen Text (Zeilen durch Zeilenumbruch getrennt)</summary>
    Friend Function Anschrift() As String
        ' seit 1.40 mit Anrede für den Anschriftsblock
        Dim strName As String = Empfaengername()
        ' Any person who is not "Frau", including the empty-combo default, gets "Herrn "; an empty
        ' name gets no prefix, so no bare "Herrn" line appears.
        If Ist_Person() AndAlso strName <> "" Then
            strName = If(Anrede = "Frau", "Frau ", "Herrn ") & strName
        End If
        Dim aAnschrift As New List(Of String)
        ' Lines are name, addition, street and "PLZ Ort". Example: name "Herrn Dr. Eva Muster",
        ' empty addition, street "Hauptstr. 1", PLZ "12345", Ort "Musterstadt" gives three
        ' CRLF-separated lines, because the empty addition is skipped.
        For Each strTeil As String In {strName, txtKaeufer_Zusatz.Text.Trim(), txtKaeufer_Strasse.Text.Trim(),
            Verbinden(txtKaeufer_PLZ.Text, txtKaeufer_Ort.Text)}
            If strTeil <> "" Then
                aAnschrift.Add(strTeil)
            End If
        Next
        Return String.Join(vbCrLf, aAnschrift)
    End Function

    ''' <summary>baut die Standard-Briefanrede für den aktuell erfassten Empfänger</summary>
    Private Function Briefanrede_bilden() As String
        ' The untrimmed title and name text is passed, and the first name is not passed at all.
        Return clsAdresse.Standard_Briefanrede(Anrede, txtKaeufer_Titel.Text, txtKaeufer_Name.Text)
    End Function

    ''' <summary>gleicht die Empfängerfelder, die Vorschau-Variablen und ggf. die Briefanrede an die aktuelle Eingabe an</summary>
    Private Sub Empfaenger_aktualisieren()
        ' Title and first name are disabled for a company, matching Empfaengername, which ignores
        ' them in that case.
        Dim bolPerson As Boolean = Ist_Person()
        txtKaeufer_Vorname.Enabled = bolPerson
        txtKaeufer_Titel.Enabled = bolPerson
        lblKaufer_name.Text = If(bolPerson, "Name", "Firma")
        strKaeuferName = Empfaengername()
        If Not chkBriefanredeAnpassen.Checked Then
            ' Briefanrede nicht angepasst: folgt dem Empfängernamen
            bolEmpfaengerIntern = True
            txtBriefanrede.Text = Briefanrede_bilden()
            bolEmpfaengerIntern = False
        End If
    End Sub

    ''' <summary>leitet aus einer erfassten Briefanrede die Anrede (Herr/Frau/Firma) ab</summary>
    Private Sub Anrede_aus_Briefanrede(strText As String)
        bolEmpfaengerIntern = True
        ' The tests run in order. "Sehr geehrte Damen und Herren" contains "Herr" but also the
        ' excluded phrase, and it has no "Frau", so it gives Firma. "Sehr geehrte Frau Dr. X"
        ' gives Frau. A text that contains both "Herr" and "Frau" gives Herr.
        If strText.IndexOf("Herr", StringComparison.OrdinalIgnoreCase) >= 0 AndAlso
                        strText.IndexOf("Damen und Herren", StringComparison.OrdinalIgnoreCase) < 0 Then
            ' Setting the combo raises Empfaenger_geaendert, which does not check the flag. Called
            ' from txtBriefanrede_TextChanged, the box is already checked, so that update keeps
            ' the current salutation.
            cboAnrede.SelectedItem = "Herr"
        ElseIf strText.IndexOf("Frau", StringComparison.OrdinalIgnoreCase) >= 0 Then
            cboAnrede.SelectedItem = "Frau"
        Else
            cboAnrede.SelectedItem = "Firma"
        End If
        bolEmpfaengerIntern = False
    End Sub

    Private Sub txtBriefanrede_TextChanged(sender As Object, e As EventArgs) Handles txtBriefanrede.TextChanged
        ' Briefanrede follows every change, including those made by code with the flag set.
        Briefanrede = txtBriefanrede.Text
        ' seit 1.30: manuelle Änderung passt die Briefanrede an
        If Not bolEmpfaengerIntern AndAlso Not chkBriefanredeAnpassen.Checked AndAlso txtBriefanrede.Text.Trim() <> "" Then
            ' With the flag set, chkBriefanredeAnpassen_CheckedChanged skips moving the focus.
            bolEmpfaengerIntern = True
            chkBriefanredeAnpassen.Checked = True
            bolEmpfaengerIntern = False
            Anrede_aus_Briefanrede(txtBriefanrede.Text)
            Empfaenger_aktualisieren()
        End If
    End Sub

    Private Sub chkBriefanredeAnpassen_CheckedChanged(sender As Object, e As EventArgs) Handles chkBriefanredeAnpassen.CheckedChanged
        ' The salutation can be edited only while the box is checked.
        txtBriefanrede.ReadOnly = Not chkBriefanredeAnpassen.Checked
        ' seit 1.30: unangepasst folgt die Briefanrede dem Empfängernamen,
        ' angepasst ist sie frei einzugeben
        If Not chkBriefanredeAnpassen.Checked Then
            ' Unchecking immediately replaces any custom text with the generated standard
            ' salutation.
            Empfaenger_aktualisieren()
            Return
        End If
        ' The focus moves only when the box was checked from outside code that sets
        ' bolEmpfaengerIntern.
        If Not bolEmpfaengerIntern Then
            txtBriefanrede.Focus()
        End If
    End Sub

    ''' <summary>
    ''' One handler covers all four fields that affect the name or salutation. Addition, street, PLZ
    ''' and Ort have their own mirroring handlers below.
    ''' </summary>
    Private Sub Empfaenger_geaendert(sender As Object, e As EventArgs) Handles cboAnrede.SelectedIndexChanged, txtKaeufer_Titel.TextChanged, txtKaeufer_Name.TextChanged, txtKaeufer_Vorname.TextChanged
        Empfaenger_aktualisieren()
    End Sub

    ''' <summary>fügt dem Empfängerbereich die beiden Adressbuch-Schaltflächen hinzu
    ''' (bei Programmstart, zur Entwurfszeit nicht möglich)</summary>
    Private Sub Adressbuch_Knoepfe_anlegen()
        ' The buttons are built in code. The tab indices 0 and 11 place them first and later in
        ' the tab order of frEmpfaenger.
        Dim cmdAuswahl As New LawSchaltflaeche With {
            .Text = "&Adressbuch …", .Size = New Size(Px(120), Px(26)),
            .Font = frEmpfaenger.Font, .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .TabIndex = 0}
        Dim cmdSpeichern As New LawSchaltflaeche With {
            .Text = "Ins Adressbuch", .Size = New Size(Px(120), Px(26)),
            .Font = frEmpfaenger.Font, .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .TabIndex = 11}
        ttAdressbuch.SetToolTip(cmdAuswahl, "Empfänger aus dem Adressbuch wählen")
        ttAdressbuch.SetToolTip(cmdSpeichern, "Den eingegebenen Empfänger im Adressbuch speichern")
        ' The lambdas ignore sender and arguments and just call the address-book routines.
        AddHandler cmdAuswahl.Click, Sub() Adressbuch_auswaehlen()
        AddHandler cmdSpeichern.Click, Sub() Empfaenger_ins_Adressbuch()
        frEmpfaenger.Controls.Add(cmdAuswahl)
        frEmpfaenger.Controls.Add(cmdSpeichern)
        ' The closure keeps both buttons, so they are realigned on every layout pass of the group,
        ' for example after a resize or scaling.
        AddHandler frEmpfaenger.Layout, Sub(s, ea) Adressbuch_Knoepfe_ausrichten(cmdAuswahl, cmdSpeichern)
        Adressbuch_Knoepfe_ausrichten(cmdAuswahl, cmdSpeichern)
    End Sub

    ''' <summary>richtet die Adressbuch-Schaltflächen oberhalb der Felder "Anrede bzw. Titel" und rechtsbündig zu den
    ''' Empfänger-Eingabefeldern aus (Abstände und Schaltflächengrößen skaliert, vgl. Px())</summary>
    Private Sub Adressbuch_Knoepfe_ausrichten(cmdAuswahl As Control, cmdSpeichern As Control)
        ' The bottom edge of the buttons sits Px(5) above whichever of the salutation combo and
        ' title box is higher.
        Dim intObererRand As Integer = Math.Min(cboAnrede.Top, txtKaeufer_Titel.Top) - Px(5)
        ' The height is Px(26), reduced if less room is left above the fields (minus Px(2)), but
        ' never below Px(18).
        Dim intHoehe As Integer = Math.Max(Math.Min(Px(26), intObererRand - Px(2)), Px(18))
        ' If the title box has no positive right edge yet, the client width minus Px(16) is used
        ' instead.
        Dim intRechteKante As Integer = If(txtKaeufer_Titel.Right > 0, txtKaeufer_Titel.Right, frEmpfaenger.ClientSize.Width - Px(16))
        ' Clamped to 0, so with too little room the buttons start at the top of the group rather
        ' than above it.
        Dim intY As Integer = Math.Max(intObererRand - intHoehe, 0)
        ' The save button sits flush with the right edge; the select button sits to its left with
        ' a Px(8) gap.
        cmdSpeichern.SetBounds(intRechteKante - Px(120), intY, Px(120), intHoehe)
        cmdAuswahl.SetBounds(cmdSpeichern.Left - Px(8) - Px(120), intY, Px(120), intHoehe)
    End Sub

    ''' <summary>öffnet den Adressbuch-Dialog zur Auswahl eines Empfängers</summary>
    Friend Sub Adressbuch_auswaehlen()
        ' StartId receives the id of the address the recipient last came from (empty if none). The
        ' Using block disposes the dialog on every path.
        Using adrDialog As New frmAdressbuch With {.StartId = strEmpfaengerAdressId}
            ' Cancel, or OK without a selection, leaves the recipient fields untouched.
            If adrDialog.ShowDialog(Me) = DialogResult.OK AndAlso adrDialog.Gewaehlt IsNot Nothing Then
                Empfaenger_aus_Adresse(adrDialog.Gewaehlt)
            End If
        End Using
    End Sub

    ''' <summary>übernimmt eine Adresse (aus dem Adressbuch) in die Empfängerfelder</summary>
    Private Sub Empfaenger_aus_Adresse(adr As clsAdresse)
        ' The flag keeps the salutation handlers passive during the bulk copy. The combo and name
        ' changes still trigger Empfaenger_aktualisieren several times along the way.
        bolEmpfaengerIntern = True
        ' An Anrede the combo does not list falls back to "Herr".
        cboAnrede.SelectedItem = If(cboAnrede.Items.Contains(adr.Anrede), adr.Anrede, "Herr")
        txtKaeufer_Titel.Text = adr.Titel
        txtKaeufer_Vorname.Text = adr.Vorname
        txtKaeufer_Name.Text = adr.Name
        txtKaeufer_Zusatz.Text = adr.Zusatz
        txtKaeufer_Strasse.Text = adr.Strasse
        txtKaeufer_PLZ.Text = adr.PLZ
        txtKaeufer_Ort.Text = adr.Ort
        ' The box is set before the text, so a custom salutation is written while the field is
        ' already editable. Unchecking here regenerates the standard salutation instead.
        chkBriefanredeAnpassen.Checked = adr.BriefanredeAngepasst
        If adr.BriefanredeAngepasst Then
            txtBriefanrede.Text = adr.Briefanrede_ermitteln()
        End If
        bolEmpfaengerIntern = False
        ' The id is stored so that a later "Ins Adressbuch" can offer to update this same entry.
        strEmpfaengerAdressId = adr.Id
        ' A final update after the flag is cleared recomputes the name, labels and salutation from
        ' the copied fields.
        Empfaenger_aktualisieren()
    End Sub

    ''' <summary>bildet eine Adresse aus den Empfängerfeldern</summary>
    Private Function Adresse_aus_Empfaenger() As clsAdresse
        ' Title and first name are stored empty for a company, and the salutation only when it is
        ' custom; all values are trimmed.
        Return New clsAdresse With {
            .Anrede = Anrede, .Titel = If(Ist_Person(), txtKaeufer_Titel.Text.Trim(), ""),
            .Vorname = If(Ist_Person(), txtKaeufer_Vorname.Text.Trim(), ""), .Name = txtKaeufer_Name.Text.Trim(),
            .Zusatz = txtKaeufer_Zusatz.Text.Trim(), .Strasse = txtKaeufer_Strasse.Text.Trim(),
            .PLZ = txtKaeufer_PLZ.Text.Trim(), .Ort = txtKaeufer_Ort.Text.Trim(),
            .BriefanredeAngepasst = chkBriefanredeAnpassen.Checked,
            .Briefanrede = If(chkBriefanredeAnpassen.Checked, txtBriefanrede.Text.Trim(), "")}
    End Function

    ''' <summary>legt den aktuellen Empfänger als Adresseintrag ins Adressbuch an bzw. aktualisiert ihn</summary>
    Private Sub Empfaenger_ins_Adressbuch()
        Dim adr As clsAdresse = Adresse_aus_Empfaenger()
        ' A name or company name is the only required field; without it nothing is loaded or
        ' saved.
        If adr.Name = "" Then
            MsgBox("Bitte geben Sie zunächst den Namen bzw. die Firma des Empfängers ein.",
                        MsgBoxStyle.Information, "QuanoBex RVG premium: Adressbuch")
            Return
        End If
        Try
            ' Without a remembered id there is no lookup. If the id is no longer in the loaded
            ' list, Find gives Nothing and the new-entry path below runs.
            Dim adrVorhanden As clsAdresse = If(strEmpfaengerAdressId = "", Nothing,
                        Adressen_laden().Find(Function(a) a.Id = strEmpfaengerAdressId))
            If adrVorhanden IsNot Nothing Then
                Select Case MsgBox("Der Empfänger stammt aus dem Adressbuch (""" & adrVorhanden.Anzeigename() & """)." & vbCrLf &
                            vbCrLf & "Ja" & vbTab & "= diese Adresse mit den Angaben des Empfängers aktualisieren" & vbCrLf &
                            "Nein" & vbTab & "= als neue Adresse ins Adressbuch aufnehmen", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question,
                            "QuanoBex RVG premium: Adressbuch")
                    ' Cancel aborts. No discards the match so that a new entry is created. Yes
                    ' leaves adrVorhanden set and falls through to the update.
                    Case MsgBoxResult.Cancel
                        Return
                    Case MsgBoxResult.No
                        adrVorhanden = Nothing
                End Select
            End If
            If adrVorhanden IsNot Nothing Then
                ' vorhandenen Eintrag mit den Empfängerdaten aktualisieren
                adrVorhanden.Anrede = adr.Anrede
                adrVorhanden.Titel = adr.Titel
                adrVorhanden.Vorname = adr.Vorname
                adrVorhanden.Name = adr.Name
                adrVorhanden.Zusatz = adr.Zusatz
                adrVorhanden.Strasse = adr.Strasse
                adrVorhanden.PLZ = adr.PLZ
                adrVorhanden.Ort = adr.Ort
                adrVorhanden.BriefanredeAngepasst = adr.BriefanredeAngepasst
                adrVorhanden.Briefanrede = adr.Briefanrede
                Adresse_speichern(adrVorhanden)
                MsgBox("Die Adresse wurde im Adressbuch aktualisiert.", MsgBoxStyle.Information,
                            "QuanoBex RVG premium: Adressbuch")
                Return
            End If
            ' neuer Eintrag: Adressbuch mit den Empfängerdaten vorbelegt öffnen
            Using adrDialog As New frmAdressbuch With {.Vorgabe = adr}
                If adrDialog.ShowDialog(Me) = DialogResult.OK AndAlso adrDialog.Gewaehlt IsNot Nothing Then
                    Empfaenger_aus_Adresse(adrDialog.Gewaehlt)
                End If
            End Using
        Catch ex As Exception
            ' One handler reports failures from loading, saving and the dialog alike, showing the
            ' exception message.
            MsgBox("Das Adressbuch konnte nicht gespeichert werden:" & vbCrLf & ex.Message,
                        MsgBoxStyle.Exclamation, "QuanoBex RVG premium: Adressbuch")
        End Try
    End Sub

    ''' <summary>Fragt die Erklärungen für den Festsetzungsantrag nach § 55 RVG ab (PKH).
    ''' Rückgabe: ob ein Antrag erfasst wurde</summary>
    Friend Function PKH_Erklaerungen_abfragen() As Boolean
        ' The dialog gets the current PKH record, the fee table loaded from the path built from
        ' Systemordner() and intRVG, and intRVG itself.
        Using frmPKH As New frmPKHAntrag(objPKHAntrag, clsGebuehrentabelle.Laden(clsGebuehrentabelle.Pfad(Systemordner(), intRVG)), intRVG)
            If Not (frmPKH.ShowDialog(Me) = DialogResult.OK) Then
                ' On cancel, objPKHAntrag stays exactly as it was.
                Return False
            End If
            objPKHAntrag = frmPKH.Daten
            ' Setting Erfasst switches the button to "ändern" and removes its main-button emphasis
            ' in PKH_Karte_darstellen.
            objPKHAntrag.Erfasst = True
            PKH_Karte_darstellen()
            Return True
        End Using
    End Function

    ''' <summary>Fragt die Erklärungen zum Antrag auf Festsetzung der Pflichtverteidigervergütung ab.
    ''' Rückgabe: ob ein Antrag erfasst wurde</summary>
    Friend Function PV_Erklaerungen_abfragen() As Boolean
        ' Same flow as the PKH variant, but for the appointed-defender record and without a fee
        ' table.
        Using frmPV As New frmPVAntrag(objPVAntrag)
            If Not (frmPV.ShowDialog(Me) = DialogResult.OK) Then
                Return False
            End If
            objPVAntrag = frmPV.Daten
            objPVAntrag.Erfasst = True
            PKH_Karte_darstellen()
            Return True
        End Using
    End Function

    ''' <summary>zeigt die anspruchsbezogenen Karten, Schaltflächen, Kontextmenüpunkte und -beschriftungen passend zur
    ''' Geschäftsart (PKH, Pflichtverteidigung, Wahlanwalt)</summary>
    Private Sub PKH_Karte_darstellen()
        Dim bolKategorie As Boolean = bolPKH OrElse bolPflichtverteidiger
        ' When neither flag is set, this reads the PKH record; it matters only for the button
        ' text, since the button is hidden then.
        Dim bolErfasst As Boolean = If(bolPflichtverteidiger, objPVAntrag.Erfasst, objPKHAntrag.Erfasst)
        Parteien_beschriften()
        cmdPKHErklaerungen.Visible = bolKategorie
        cmdPKHErklaerungen.Enabled = bolKategorie
        ' The button is emphasised only while a PKH or PV case still lacks its declarations.
        cmdPKHErklaerungen.Hauptschaltflaeche = bolKategorie AndAlso Not bolErfasst
        cmdPKHErklaerungen.Text = If(bolErfasst, "Erklärungen ändern ...", "Erklärungen erfassen ...")
        cmdPKHErklaerungen.Invalidate()
        ' The main-menu and context-menu entries get identical state and text.
        For Each mnuAntrag As ToolStripMenuItem In {ToolStripMenuItemPKHAntrag, ToolStripMenuItemPKHAntrag_Menue}
            mnuAntrag.Enabled = bolKategorie
            mnuAntrag.Text = If(bolPflichtverteidiger, "Antrag auf Festsetzung der &Pflichtverteidigervergütung (§ 55 RVG)",
                        "Antrag auf Festsetzung der &PKH-Vergütung (§ 55 RVG)")
        Next
        ' bei PKH sind Rechnung, Vorschussrechnung, Vorschüsse und Vergütungsvereinbarung gesperrt
        optRechnung.Enabled = Not bolPKH
        optVorschussrechnung.Enabled = Not bolPKH
        frVorschuesse.Enabled = Not bolPKH
        frVerguetungsvereinbarung.Enabled = Not bolPKH
    End Sub

    ''' <summary>ist das Mandat eine Strafsache? (bei Pflichtverteidigung immer, bei PKH nie, sonst nach den
    ''' erfassten Gebühren aus Teil 4 bis 6 VV)</summary>
    Private Function Ist_Strafsache() As Boolean
        ' Appointed defence is checked first, so it wins if both flags are set.
        If bolPflichtverteidiger Then
            Return True
        End If
        If bolPKH Then
            Return False
        End If
        ' The loop stops at the smaller of intGebuehrenAnzahl and the grid's row count, so no row
        ' outside either is read. Credit rows (Ist_Anrechnungszeile) are skipped, and the first
        ' fee row in VV part 4, 5 or 6 makes the case criminal.
        For lngZeile As Integer = 0 To Math.Min(intGebuehrenAnzahl, dgvGebuehren.Rows.Count) - 1
            If Not Ist_Anrechnungszeile(lngZeile) Then
                Select Case VV_Teil(PosText(lngZeile))
                    Case 4, 5, 6
                        Return True
                End Select
            End If
        Next
        Return False
    End Function

    ''' <summary>beschriftet die Verfahrensparteien passend zur Sachgebietsart (Zivil-/Strafsache)</summary>
    Private Sub Parteien_beschriften()
        Dim bolStrafsache As Boolean = Ist_Strafsache()
        Dim bolMussParteiSein As Boolean = bolPKH OrElse bolPflichtverteidiger
        ' Example: in a PKH civil case the labels read "Partei (Pflicht)" and "gegen"; in a
        ' criminal case they read "gegen" and "wegen".
        lblPartei1.Text = If(bolStrafsache, "gegen", "Partei") & If(bolMussParteiSein, " (Pflicht)", "")
        lblPartei2.Text = If(bolStrafsache, "wegen", "gegen")
        ' The label turns red only while the party is required and still blank.
        lblPartei1.ForeColor = If(bolMussParteiSein AndAlso txtPartei1.Text.Trim() = "", Farbe.Rot, Farbe.Nebentext)
    End Sub

    Private Sub txtPartei1_TextChanged(sender As Object, e As EventArgs) Handles txtPartei1.TextChanged
        ' Recolours the required-field hint as the party is entered or removed.
        Parteien_beschriften()
    End Sub

    ''' <summary>Verfahrenszeile: In Sachen ...</summary>
    Friend Function Verfahrenszeile() As String
        Dim strPartei1 As String = txtPartei1.Text.Trim()
        Dim strPartei2 As String = txtPartei2.Text.Trim()
        ' Examples: criminal "A" and "B" gives "gegen A wegen B", and only "B" gives "wegen B".
        ' Civil "A" and "B" gives "In Sachen A ./. B", and one party alone gives "In Sachen A".
        ' Both empty gives "".
        If strPartei1 = "" AndAlso strPartei2 = "" Then
            ' noch keine Parteien erfasst
            Return ""
        ElseIf Ist_Strafsache() Then
            ' Strafsache: "gegen Beschuldigte(n) wegen ...", ohne Beschuldigten nur der "wegen"-Teil
            If strPartei1 = "" Then
                Return "wegen " & strPartei2
            End If
            Return "gegen " & strPartei1 & If(strPartei2 <> "", " wegen " & strPartei2, "")
        End If
        ' Zivilsache o.w.: "In Sachen Partei 1 ./. Partei 2"
        If strPartei1 = "" OrElse strPartei2 = "" Then
            ' nur eine Partei vorhanden: diese einteilig zeigen
            Return "In Sachen " & strPartei1 & strPartei2
        End If
        Return "In Sachen " & strPartei1 & " ./. " & strPartei2
    End Function

    ''' <summary>stellt sicher, dass die Partei 1 (Mandant) eingetragen ist, bevor das Mandatsformular o.Ä. erstellt
    ''' wird - seit 1.40 verpflichtend. Blendet zum Erfassen ggf. die Verfahrensdaten ein. Rückgabewert: ob die Partei
    ''' vorhanden ist; ist sie es nicht, wird das Erstellen des Formulars abgebrochen.</summary>
    Friend Function Partei_vorhanden(strTitel As String) As Boolean
        ' Only party 1 is required; party 2 may stay empty.
        If txtPartei1.Text.Trim() <> "" Then
            Return True
        End If
        MsgBox(If(bolPflichtverteidiger, "Bitte tragen Sie den Beschuldigten ein", "Bitte tragen Sie die Partei ein") & " (Verfahrensdaten, Karte ""Verfahren und Termine"").",
                        MsgBoxStyle.Information, strTitel)
        If Not panelVerfahrensdaten.Visible Then
            ' Calls the same handler as the toolbar item, with no sender, and only when the panel
            ' is hidden.
            ts_Gebuehr_Verfahrensdaten_Click(Nothing, EventArgs.Empty)
        End If
        panelVerfahrensdaten.ScrollControlIntoView(frAdresse)
        txtPartei1.Focus()
        ' False tells the caller to stop creating the form.
        Return False
    End Function

    ''' <summary>ist eine Vergütungsvereinbarung erfasst? (Zeiten, Auslagen, Summe oder ein vereinbarter
    ''' Pauschalbetrag)</summary>
    Private Function Verguetungsvereinbarung_vorhanden() As Boolean
        ' IsNumeric guards the CDbl conversion, so non-numeric text counts as no flat fee instead
        ' of throwing; an amount of 0 also does not count.
        Return lvZeitverguetung.Items.Count > 0 OrElse lvVereinbarteAuslagen.Items.Count > 0 OrElse
                    dblVerguetungsvereinbarungSumme > 0 OrElse
                    (IsNumeric(txtPauschalverguetung_Betrag.Text) AndAlso CDbl(txtPauschalverguetung_Betrag.Text) <> 0)
    End Function

    Private Sub ToolStripMenuItemPKHAntrag_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemPKHAntrag_Menue.Click, ToolStripMenuItemPKHAntrag.Click
        ' Nothing is created when the word-processing check fails.
        If Textverarbeitung_verfuegbar() = False Then
            Exit Sub
        End If
        If bolPflichtverteidiger Then
            ' The chosen option decides whether an advance-fee application is produced.
            PV_Antrag_erstellen(opt55RVGVorschuss.Checked)
        Else
            PKH_Antrag_erstellen(opt55RVGPKHVorschuss.Checked)
        End If
    End Sub

    Private Sub cmdPKHErklaerungen_Click(sender As Object, e As EventArgs) Handles cmdPKHErklaerungen.Click
        ' Appointed defence takes priority over PKH, matching PKH_Karte_darstellen.
        If bolPflichtverteidiger Then
            PV_Erklaerungen_abfragen()
        Else
            PKH_Erklaerungen_abfragen()
        End If
    End Sub
    ''' <summary>übernimmt einen Mandatsempfänger aus dem aktuellen Mandat in die Empfängerfelder</summary>
    Friend Sub Empfaenger_aus_Mandat(strAnrede As String, strTitel As String, strVorname As String, strNachname As String,
                                     strStrasse As String, strPlzOrt As String, strZeichen As String, strIhrZeichen As String)
        ' Anrede aus dem Wertanfang ableiten (weder "Herr" noch "Frau" -> Firma)
        Dim strAnredeWahl As String = "Firma"
        ' Examples: "Herrn" and "Herr Dr." start with "Herr" and give Herr, "Frau" gives Frau, and
        ' "Firma" or "" gives Firma. At most one of the two tests can match.
        If strAnrede.Trim().StartsWith("Herr", StringComparison.OrdinalIgnoreCase) Then strAnredeWahl = "Herr"
        If strAnrede.Trim().StartsWith("Frau", StringComparison.OrdinalIgnoreCase) Then strAnredeWahl = "Frau"
        ' The combo changes only if it lists the derived value; otherwise its previous selection
        ' stays.
        If cboAnrede.Items.Contains(strAnredeWahl) Then
            cboAnrede.SelectedItem = strAnredeWahl
        End If
        txtKaeufer_Titel.Text = If(strAnredeWahl = "Firma", "", strTitel.Trim())
        txtKaeufer_Vorname.Text = If(strAnredeWahl = "Firma", "", strVorname.Trim())
        ' For a company the first name and surname are joined into the single name field, and
        ' title and first name are emptied.
        txtKaeufer_Name.Text = If(strAnredeWahl = "Firma", Verbinden(strVorname, strNachname), strNachname.Trim())
        txtKaeufer_Zusatz.Text = ""
        txtKaeufer_Strasse.Text = strStrasse.Trim()
        ' PLZ und Ort aus der kombinierten Zeile gewinnen
        Dim strPLZ As String = ""
        Dim strOrt As String = strPlzOrt.Trim()
        Dim intTrenner As Integer = strOrt.IndexOf(" "c)
        ' Example: "12345 Musterstadt" splits into PLZ "12345" and Ort "Musterstadt".
        ' "Musterstadt" has no space, and "D-12345 Musterstadt" has a non-digit prefix, so in both
        ' cases the whole text stays in Ort with an empty PLZ. The trim before this makes a
        ' leading space impossible.
        If intTrenner > 0 AndAlso strOrt.Substring(0, intTrenner).All(Function(c) Char.IsDigit(c)) Then
            strPLZ = strOrt.Substring(0, intTrenner)
            strOrt = strOrt.Substring(intTrenner + 1).Trim()
        End If
        txtKaeufer_PLZ.Text = strPLZ
        txtKaeufer_Ort.Text = strOrt
        ' Briefanrede passt sich dem übernommenen Empfänger an (neue Empfänger-Situation)
        chkBriefanredeAnpassen.Checked = False
        ' An empty reference keeps the current one, while the recipient's reference is always
        ' overwritten, even with "".
        If strZeichen <> "" Then
            txtGeschaeftszeichen.Text = strZeichen
        End If
        txtGeschaeftszeichzenEmpfaenger.Text = strIhrZeichen.Trim()
        Empfaenger_aktualisieren()
        ' Vorschau-Variablen an die übernommenen Werte anpassen
        strKaeuferStrasse = txtKaeufer_Strasse.Text
        strKaeuferPLZ = txtKaeufer_PLZ.Text
        strKaeuferOrt = txtKaeufer_Ort.Text
        Briefanrede = txtBriefanrede.Text
        GeschaeftszeichenR = txtGeschaeftszeichen.Text
    End Sub

    ''' <summary>den Zahlbetrag nach Abzug der Vorschüsse ermitteln (Rückgabe in EURO, gerundet auf zwei Nachkommastellen)</summary>
    Friend Function Rechnung_Zahlbetrag() As Double
        ' Neu_Rechnen and Angelegenheiten_pruefen run first so that lstAngelegenheiten reflects
        ' the current input.
        Neu_Rechnen()
        Angelegenheiten_pruefen()
        Dim dblZahlbetrag As Double = 0
        For Each objStand As clsAngelegenheitStand In lstAngelegenheiten
            ' Example: matters with 500 − 200 and 119.50 − 0 give 419.50; an empty list gives 0.
            dblZahlbetrag += objStand.Summe - objStand.Vorschuss
        Next
        ' Rounding goes through Decimal via Runden and the result is converted back to Double.
        Return CDbl(Runden(CDec(dblZahlbetrag)))
    End Function

    ''' <summary>setzt Anrede, Titel, Zusatz, Parteien, Anträge und Briefanrede des Empfängers zurück</summary>
    Private Sub Empfaenger_leeren()
        ' Only salutation, title, addition, parties, applications and salutation mode are reset;
        ' name, first name, street, PLZ and Ort stay.
        bolEmpfaengerIntern = True
        cboAnrede.SelectedIndex = 0
        txtKaeufer_Titel.Text = ""
        txtKaeufer_Zusatz.Text = ""
        txtPartei1.Text = ""
        txtPartei2.Text = ""
        ' New, unrecorded records make PKH_Karte_darstellen show "Erklärungen erfassen".
        objPKHAntrag = New clsPKHAntrag()
        objPVAntrag = New clsPVAntrag()
        PKH_Karte_darstellen()
        chkBriefanredeAnpassen.Checked = False
        bolEmpfaengerIntern = False
        ' Runs after the flag is cleared, so the standard salutation is rebuilt for the reset
        ' recipient.
        Empfaenger_aktualisieren()
    End Sub

    Private Sub txtAdresse_TextChanged(sender As Object, e As EventArgs) Handles txtAdresse.TextChanged
        ' Keeps the form-level Adresse in step with the free address text.
        Adresse = txtAdresse.Text
    End Sub

    Private Sub txtKaeufer_Strasse_TextChanged(sender As Object, e As EventArgs) Handles txtKaeufer_Strasse.TextChanged
        strKaeuferStrasse = txtKaeufer_Strasse.Text
    End Sub

    Private Sub txtKaeufer_PLZ_TextChanged(sender As Object, e As EventArgs) Handles txtKaeufer_PLZ.TextChanged
        strKaeuferPLZ = txtKaeufer_PLZ.Text
    End Sub

    Private Sub txtKaeufer_Ort_TextChanged(sender As Object, e As EventArgs) Handles txtKaeufer_Ort.TextChanged
        strKaeuferOrt = txtKaeufer_Ort.Text
    End Sub

    Private Sub dtpLeistungsdatumVon_ValueChanged(sender As Object, e As EventArgs) Handles dtpLeistungsdatumVon.ValueChanged
        ' Only the date part is stored; the time of day is dropped.
        dtLeistungsdatumVon = dtpLeistungsdatumVon.Value.Date
    End Sub

    Private Sub dtpLeistungsdatumBis_ValueChanged(sender As Object, e As EventArgs) Handles dtpLeistungsdatumBis.ValueChanged
        ' Prüfung: Datum bis darf nicht vor Datum von liegen
        If dtpLeistungsdatumBis.Value.Date >= dtpLeistungsdatumVon.Value.Date Then
            dtLeistungsdatumBis = dtpLeistungsdatumBis.Value.Date
        Else
            MsgBox("Das Leistungsdatum bis darf nicht vor dem Leistungsdatum von liegen." & vbCrLf &
                    "Bitte korrigieren Sie Ihre Eingabe.",
                   MsgBoxStyle.Information, "QuanoBex RVG premium: Leistungszeitraum")
            dtpLeistungsdatumBis.Value = dtpLeistungsdatumVon.Value
        End If
    End Sub

    Private Sub dtpFaelligkeit_ValueChanged(sender As Object, e As EventArgs) Handles dtpFaelligkeit.ValueChanged
        ' Stores the due date without its time part.
        dtFaelligkeit = dtpFaelligkeit.Value.Date
    End Sub

    Private Sub chkLeistungszeitraum_CheckedChanged(sender As Object, e As EventArgs) Handles chkLeistungszeitraum.CheckedChanged
        ' Unchecking sets Bis to Von, which raises the Bis handler and stores the equal date. The
        ' calendar colour only signals the disabled state.
        Select Case chkLeistungszeitraum.Checked
            Case True
                dtpLeistungsdatumBis.Enabled = True
                ' 2.0.2.5: Farbe wieder auf standard setzen
                dtpLeistungsdatumBis.CalendarForeColor = SystemColors.ControlText
            Case False
                dtpLeistungsdatumBis.Enabled = False
                ' Enddatum gleich Startdatum setzen
                dtpLeistungsdatumBis.Value = dtpLeistungsdatumVon.Value
                ' 2.0.2.5: Farbe ausgrauen
                dtpLeistungsdatumBis.CalendarForeColor = SystemColors.Control
        End Select
    End Sub

    Private Sub cmdFaellig_plus14_Click(sender As Object, e As EventArgs) Handles cmdFaellig_plus14.Click, cmdFaellig_plus21.Click, cmdFaellig_plus1Monat.Click
        ' One handler serves three buttons and tells them apart by control name, so renaming a
        ' button silently disables its case. DirectCast requires the sender to be a Button.
        Dim strButtonName As String = DirectCast(sender, Button).Name
        Select Case strButtonName
            Case "cmdFaellig_plus14"
                ' Fälligkeitsdatum +2 Wochen
                dtpFaelligkeit.Value = Today.AddDays(14)
            Case "cmdFaellig_plus21"
                ' Fälligkeitsdatum +3 Wochen
                dtpFaelligkeit.Value = Today.AddDays(21)
            Case "cmdFaellig_plus1Monat"
                ' Fälligkeitsdatum + 1 Monat
                dtpFaelligkeit.Value = Today.AddMonths(1)
        End Select
    End Sub

    Private Sub optWahlanwalt_Click(sender As Object, e As EventArgs) Handles optWahlanwalt.Click
        ' v. 1.30: Die Wahl der Pflichtverteidigung wird aufgehoben.
        On Error GoTo Fehler
        ' Leaving appointed defence clears the flag, returns to a normal invoice with automatic
        ' numbering, recalculates and shows the fee-type notice. If the flag was already clear but
        ' the option is still checked, only the options are reset.
        If bolPflichtverteidiger Then
            bolPflichtverteidiger = False      ' 2.0.2.6: wurde vergessen
            optRechnung.Checked = True
            optRNautomatisch.Checked = True
            Pflichtverteidigung_ausrechnen()
            Hinweis_Verguetungsart()
        ElseIf optPflichtverteidiger.Checked Then
            optRechnung.Checked = True
            optRNautomatisch.Checked = True
        End If
        ' Prevents normal completion from falling into the error message below.
        Exit Sub
        ' Fehlermeldung bei Fehler in "Wahlanwalt setzen"
Fehler:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description,
               MsgBoxStyle.Critical, "QuanoBex RVG premium: Fehlermeldung Pflichtverteidigung")
    End Sub
End Class
