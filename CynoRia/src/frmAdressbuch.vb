Imports CynoRia.modAdressbuch

Public Class frmAdressbuch

    '=============================================================
    ' QuanoBex RVG premium
    ' Adressbuch
    '=============================================================

    '
    ' Adressbuch
    '
#Region "Adressbuch"

    ''' <summary>
    ''' This holds the complete address book. lvAdressen shows only the entries that match the
    ''' search. The list is reloaded from storage after every save, delete and import.
    ''' </summary>
    Private lstAlle As New List(Of clsAdresse)
    ''' <summary>
    ''' The address whose data is in the fields. After Load it is never Nothing, because Load always
    ''' shows some address, even a blank one.
    ''' </summary>
    Private adrAktuell As clsAdresse
    ''' <summary>
    ''' bolIntern: fields are being filled by code. bolGeaendert: the user has edited the shown
    ''' address since it was last displayed or saved.
    ''' </summary>
    Private bolIntern, bolGeaendert As Boolean

    '
    ' Eigenschaft
    '   Gewaehlt
    ' Beschreibung
    '   Die im Adressbuch getroffene Auswahl wird hiernach öffentlich
    '   gemacht.
    '
#Region "Eigenschaft (Public): Gewaehlt [clsAdresse]"

    Private _Gewaehlt As clsAdresse

    ''' <summary>
    ''' This is set only by cmdUebernehmen_Click. It stays Nothing when the dialog is closed any
    ''' other way.
    ''' </summary>
    Public Property Gewaehlt() As clsAdresse
        Get
            Gewaehlt = _Gewaehlt
        End Get
        Set(ByVal value As clsAdresse)
            _Gewaehlt = value
        End Set
    End Property

#End Region

    '
    ' Eigenschaft
    '   StartId
    ' Beschreibung
    '   Sollte der ID-Wert einer im Adressbuch gespeicherten Adresse
    '   gegeben sein, springt das Adressbuch auf diese Adresse.
    '
#Region "Eigenschaft (Public): StartId [str]"

    Private _StartId As String = ""

    ''' <summary>
    ''' Ignored when Vorgabe is set or no stored address has this Id.
    ''' </summary>
    Public Property StartId() As String
        Get
            StartId = _StartId
        End Get
        Set(ByVal value As String)
            _StartId = value
        End Set
    End Property

#End Region

    '
    ' Eigenschaft
    '   Vorgabe
    ' Beschreibung
    '   Das Adressbuch kann mit Adressangabe geöffnet werden, ohne dass
    '   die Adresse definitiv im Adressbuch gespeichert werden muss.
    '   In diesem Fall wird das Formular zur Eingabeaufnahme geöffnet.
    '
#Region "Eigenschaft (Public): Vorgabe [clsAdresse]"

    Private _Vorgabe As clsAdresse

    ''' <summary>
    ''' Takes precedence over StartId. It is shown as an unsaved change.
    ''' </summary>
    Public Property Vorgabe() As clsAdresse
        Get
            Vorgabe = _Vorgabe
        End Get
        Set(ByVal value As clsAdresse)
            _Vorgabe = value
        End Set
    End Property

#End Region

#End Region

    Private Sub Bildschirm_einpassen(sender As Object, e As EventArgs) Handles MyClass.Load
        modDesign.In_Bildschirm_einpassen(Me, Nothing)
    End Sub

#Region "Oberfläche"

    '
    ' Sub
    '   frmAdressbuch_Load
    ' Wird aufgerufen
    '   Wenn das Formular geladen wird.
    ' Beschreibung
    '   Initialisierung des Formulars.
    '   Beim Aufruf des Adressbuchs aus anderen Formularen kann
    '   eine Schnellauswahl getroffen werden - d.h.: Sollte eine
    '   Adresse als Grundlage eingegeben werden, kann diese
    '   Adresse beachtet werden.
    '
    Private Sub frmAdressbuch_Load(sender As Object, e As EventArgs) Handles MyClass.Load

        'Adressenliste einlesen
        Try
            ' If loading fails, lstAlle keeps its empty initial list and the dialog opens with an
            ' empty book.
            lstAlle = Adressen_laden()
        Catch exp As Exception
            MsgBox("Das Adressbuch konnte nicht gelesen werden:" & vbNewLine & Adressbuch_Datei() & vbNewLine & vbNewLine & exp.Message, vbExclamation, "QuanoBex RVG premium: Adressbuch")
        End Try

        ' Hinweistexte einsetzen
        Hinweistext_setzen(txtSuche, "Suchen (Name, Ort, Rolle ...)")

        ' Adressangaben abfangen, um zu sehen, ob irgendetwas editiert worden ist
        AddHandler cboRolle.TextChanged, AddressOf Feld_geaendert
        ' Every TextBox in both frames is watched except txtBriefanrede, which has its own
        ' handler. This keeps generated salutation text from counting as an edit. cboAnrede is
        ' handled separately by its SelectedIndexChanged.
        For Each ctl As Control In frAdresse.Controls.Cast(Of Control).Concat(frKontakt.Controls.Cast(Of Control))
            If TypeOf ctl Is TextBox AndAlso Not ctl Is txtBriefanrede Then
                AddHandler ctl.TextChanged, AddressOf Feld_geaendert
            End If
        Next

        ' Liste füllen
        Liste_fuellen()

        ' Anzeigeadresse setzen.
        ' - Falls eine Vorgabe vorliegt:
        '   Vorgabe übernehmen.
        ' - Falls StartId angegeben ist:
        '   Diese Adresse suchen und anzeigen.
        ' - Andernfalls:
        '   Erste Adresse markieren bzw. leere Adresse anzeigen.
        If Vorgabe IsNot Nothing Then
            Adresse_anzeigen(Vorgabe)
            ' This must come after Adresse_anzeigen, which resets bolGeaendert. The preset address
            ' then counts as unsaved, so closing or accepting asks whether to store it.
            bolGeaendert = True
        ElseIf StartId <> "" AndAlso lstAlle.Exists(Function(a) a.Id = StartId) Then
            ' Selecting the item fires lvAdressen_SelectedIndexChanged, which displays the
            ' address. A StartId not in the book is ignored.
            Eintrag_markieren(StartId)
        Else
            If lvAdressen.Items.Count > 0 Then
                lvAdressen.Items.Item(0).Selected = True
            Else
                ' With an empty book a blank address is shown, so adrAktuell is set.
                Adresse_anzeigen(New clsAdresse)
            End If
        End If

    End Sub

    '
    ' Sub
    '   frmAdressbuch_Shown
    ' Wird aufgerufen
    '   Wenn das Formular geöffnet worden ist.
    ' Beschreibung
    '   Bei Vorliegen einer Vorgabeadresse erhält der Name den Fokus.
    '   Bei Vorliegen keiner Vorgabeadresse erhält die Suche den Fokus.
    '
    Private Sub frmAdressbuch_Shown(sender As Object, e As EventArgs) Handles MyClass.Shown
        If Vorgabe IsNot Nothing Then
            txtName.Focus()
        Else
            txtSuche.Focus()
        End If
    End Sub

#End Region

#Region "Liste"

    '
    ' Sub
    '   Liste_fuellen
    ' Wird aufgerufen
    '   - frmAdressbuch_Load()
    '   - cmdImport_Click()
    '   - Speichern()
    '   - cmdLoeschen_Click()
    '   - txtSuche_TextChanged()
    ' Beschreibung
    '   Suchkriterien anwenden und Liste füllen.
    '
    Private Sub Liste_fuellen()

        Dim strSuche As String

        strSuche = txtSuche.Text.Trim
        lvAdressen.BeginUpdate()
        lvAdressen.Items.Clear()
        For Each adr As clsAdresse In lstAlle
            If strSuche = "" OrElse Passt_zur_Suche(adr, strSuche) Then
                ' Tag carries the address Id. Every lookup from the list goes through it.
                With lvAdressen.Items.Add(adr.Anzeigename)
                    .SubItems.Add(adr.Ort)
                    .Tag = adr.Id
                    .ToolTipText = If(adr.Rolle <> "", adr.Rolle, "")
                End With
            End If
        Next
        lvAdressen.EndUpdate()

        ' Überschrift
        lblAnzahl.Text = If(strSuche = "", lstAlle.Count & " Adressen", lvAdressen.Items.Count & " von " & lstAlle.Count & " Adressen")

    End Sub

    '
    ' Sub
    '   Eintrag_markieren
    ' Wird aufgerufen
    '   - frmAdressbuch_Load()
    '   - lvAdressen_SelectedIndexChanged()
    '   - Speichern()
    '   - cmdImport_Click()
    ' Parameter
    '   strId
    '   Die Id der Adresse, die markiert werden soll.
    ' Beschreibung
    '   Benannte Adresse in der Liste (soweit in der aktuellen
    '   Suche enthalten) auswählen.
    '
    Private Sub Eintrag_markieren(ByVal strId As String)

        For Each itm As ListViewItem In lvAdressen.Items
            ' Only entries visible under the current search can be marked. Otherwise nothing is
            ' selected and the fields stay unchanged.
            If CStr(itm.Tag) = strId Then
                itm.Selected = True
                itm.EnsureVisible()
                Exit For
            End If
        Next itm

    End Sub

    Private Sub txtSuche_TextChanged(sender As Object, e As EventArgs) Handles txtSuche.TextChanged
        Liste_fuellen()

        ' A single hit is selected at once. This goes through the unsaved-changes prompt like any
        ' other selection.
        If lvAdressen.Items.Count = 1 Then
            lvAdressen.Items.Item(0).Selected = True
        End If
    End Sub

    Private Sub txtSuche_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSuche.KeyDown
        If e.KeyCode = Keys.Down AndAlso lvAdressen.Items.Count > 0 Then
            lvAdressen.Focus()
            If lvAdressen.SelectedItems.Count = 0 Then lvAdressen.Items.Item(0).Selected = True
            e.Handled = True
        ElseIf e.KeyCode = Keys.Enter AndAlso lvAdressen.Items.Count > 0 Then
            If lvAdressen.SelectedItems.Count = 0 Then lvAdressen.Items.Item(0).Selected = True
            ' Enter accepts the selected entry, or the first one if none is selected.
            ' SuppressKeyPress keeps the key from reaching the text box.
            cmdUebernehmen_Click(Nothing, EventArgs.Empty)
            e.SuppressKeyPress = True
        End If
    End Sub

    '
    ' Sub
    '   lvAdressen_SelectedIndexChanged
    ' Wird aufgerufen
    '   Wenn in dieser Liste ein anderer Eintrag ausgewählt wird.
    ' Beschreibung
    '   Nach Klärung offener Änderungen werden die Daten des gewählten
    '   Eintrags eingesetzt.
    '
    Private Sub lvAdressen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvAdressen.SelectedIndexChanged

        Dim strId As String

        ' Clearing the selection, as in cmdNeu_Click, fires this event with no item. It is
        ' ignored.
        If lvAdressen.SelectedItems.Count = 0 Then Exit Sub

        strId = CStr(lvAdressen.SelectedItems.Item(0).Tag)

        ' Keine Veränderung
        If adrAktuell IsNot Nothing AndAlso adrAktuell.Id = strId Then
            Exit Sub
        End If

        ' Änderung klären, ggf. Zurücksetzung auf Ursprungsanzeige
        If Not Aenderungen_klaeren() Then
            ' When the user cancels the prompt, the previous entry is selected again. Its Id
            ' matches adrAktuell, so the re-fired event returns at the check above.
            If adrAktuell IsNot Nothing Then Eintrag_markieren(adrAktuell.Id)
            Exit Sub
        End If

        ' Saving refills the list and selects the stored entry, so the clicked entry is selected
        ' again.
        Eintrag_markieren(strId)

        ' Neue Eintragsdaten einsetzen
        Dim adrNeu As clsAdresse = lstAlle.Find(Function(adr) adr.Id = strId)
        ' Only a copy is shown. Edits in the fields never touch the entry in lstAlle until
        ' Speichern stores them and the list is reloaded.
        If adrNeu IsNot Nothing Then Adresse_anzeigen(adrNeu.Kopie)

    End Sub

    '
    ' Sub
    '   lvAdressen_DoubleClick
    ' Wird aufgerufen
    '   Wenn ein Eintrag dieser Liste doppelt angeklickt wird.
    ' Beschreibung
    '   Der Eintrag wird übernommen.
    '   
    Private Sub lvAdressen_DoubleClick(sender As Object, e As EventArgs) Handles lvAdressen.DoubleClick
        cmdUebernehmen_Click(sender, e)
    End Sub

#End Region

    '
    ' Sub
    '   Adresse_anzeigen()
    ' Wird aufgerufen
    '   - frmAdressbuch_Load
    '   - lvAdressen_SelectedIndexChanged
    '   - cmdNeu_Click
    '   - cmdLoeschen_Click
    ' Parameter
    '   adr
    '   Die anzuzeigende Adresse
    ' Beschreibung
    '   Holt eine Adresse in die Oberfläche.
    '
#Region "Adresse"

    Private Sub Adresse_anzeigen(adr As clsAdresse)

        ' bolIntern stays set while fields are filled from code, so the TextChanged and
        ' CheckedChanged handlers do not count this as a user edit. bolGeaendert is reset only at
        ' the end.
        bolIntern = True

        adrAktuell = adr

        cboRolle.Text = adr.Rolle
        ' The list only accepts its own items, so an unknown or empty Anrede is shown as "Herr".
        cboAnrede.SelectedItem = If(cboAnrede.Items.Contains(adr.Anrede), adr.Anrede, "Herr")
        txtTitel.Text = adr.Titel
        txtVorname.Text = adr.Vorname
        txtName.Text = adr.Name
        txtZusatz.Text = adr.Zusatz
        txtStrasse.Text = adr.Strasse
        txtPLZ.Text = adr.PLZ
        txtOrt.Text = adr.Ort
        ' The checkbox is set before the salutation text, so Felder_anpassen below sees the right
        ' mode.
        chkBriefanrede.Checked = adr.BriefanredeAngepasst
        txtBriefanrede.Text = adr.Briefanrede_ermitteln()
        txtTelefon.Text = adr.Telefon
        txtMobil.Text = adr.Mobil
        txtFax.Text = adr.Fax
        txtEMail.Text = adr.EMail
        txtInternet.Text = adr.Internet
        txtIBAN.Text = adr.IBAN
        txtBIC.Text = adr.BIC
        txtBank.Text = adr.Bank
        txtNotiz.Text = adr.Notiz

        bolIntern = False
        bolGeaendert = False

        ' Oberfläche anpassen
        Felder_anpassen()

    End Sub

    Private Function Adresse_aus_Feldern() As clsAdresse

        Dim adr As clsAdresse

        ' Altadresse vorhanden
        adr = If(adrAktuell IsNot Nothing, adrAktuell.Kopie, New clsAdresse)

        ' Daten aktualisieren
        adr.Rolle = cboRolle.Text.Trim
        ' With no selection "Herr" is assumed, as everywhere in this form.
        adr.Anrede = CStr(If(cboAnrede.SelectedItem, "Herr"))
        adr.Titel = txtTitel.Text.Trim
        adr.Vorname = txtVorname.Text.Trim
        adr.Name = txtName.Text.Trim
        adr.Zusatz = txtZusatz.Text.Trim
        adr.Strasse = txtStrasse.Text.Trim
        adr.PLZ = txtPLZ.Text.Trim
        adr.Ort = txtOrt.Text.Trim
        adr.BriefanredeAngepasst = chkBriefanrede.Checked
        ' A salutation is stored only when it was adjusted by hand. Otherwise it stays empty and
        ' is generated again on display.
        adr.Briefanrede = If(chkBriefanrede.Checked, txtBriefanrede.Text.Trim, "")
        adr.Telefon = txtTelefon.Text.Trim
        adr.Mobil = txtMobil.Text.Trim
        adr.Fax = txtFax.Text.Trim
        adr.EMail = txtEMail.Text.Trim
        adr.Internet = txtInternet.Text.Trim
        adr.IBAN = txtIBAN.Text.Trim
        adr.BIC = txtBIC.Text.Trim
        adr.Bank = txtBank.Text.Trim
        adr.Notiz = txtNotiz.Text.Trim

        ' Bei Firmen sind Vorname und Titel ausgeschlossen
        If Not adr.Ist_Person Then
            adr.Vorname = ""
            adr.Titel = ""
        End If

        Return adr

    End Function

    Private Sub Felder_anpassen()
        Dim bolPerson As Boolean = (CStr(If(cboAnrede.SelectedItem, "Herr")) <> "Firma")

        ' Bei Firmen Vornamen und Titel abschalten.
        txtVorname.Enabled = bolPerson
        txtTitel.Enabled = bolPerson
        lblName.Text = If(bolPerson, "Name", "Firma")

        ' Briefanrede generieren
        txtBriefanrede.ReadOnly = Not chkBriefanrede.Checked
        ' Unless adjusted by hand, the salutation is regenerated from Anrede, Titel and Name.
        ' bolIntern keeps this from marking the address as changed.
        If Not chkBriefanrede.Checked Then
            bolIntern = True
            txtBriefanrede.Text = clsAdresse.Standard_Briefanrede(CStr(If(cboAnrede.SelectedItem, "Herr")), txtTitel.Text, txtName.Text)
            bolIntern = False
        End If

        ' derzeit löschbar?
        Dim bolLoeschbar As Boolean = (adrAktuell IsNot Nothing AndAlso lstAlle.Exists(Function(a) a.Id = adrAktuell.Id))
        cmdLoeschen.Enabled = bolLoeschbar

    End Sub

    Private Sub Feld_geaendert(sender As Object, e As EventArgs)
        If Not bolIntern Then
            bolGeaendert = True
            ' Titel and Name feed the generated salutation, so it is refreshed on each keystroke.
            If sender Is txtTitel OrElse sender Is txtName Then
                Felder_anpassen()
            End If
        End If
    End Sub

    Private Sub cboAnrede_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAnrede.SelectedIndexChanged
        If Not bolIntern Then
            bolGeaendert = True
            Felder_anpassen()
        End If
    End Sub

    '
    ' Sub
    '   chkBriefanrede_CheckedChanged
    ' Wird aufgerufen
    '   Wenn der Briefanredetext selbst anzupassen ist.
    ' Beschreibung
    '   Es wird automatisch ein Briefanredetext vorgeschlagen, der hiermit
    '   aber verändert werden kann.
    '
    Private Sub chkBriefanrede_CheckedChanged(sender As Object, e As EventArgs) Handles chkBriefanrede.CheckedChanged
        If Not bolIntern Then
            bolGeaendert = True
            Felder_anpassen()
            If chkBriefanrede.Checked Then txtBriefanrede.Focus()
        End If
    End Sub

    Private Sub txtBriefanrede_TextChanged(sender As Object, e As EventArgs) Handles txtBriefanrede.TextChanged
        ' Text typed into the salutation only counts as an edit while it is in manual mode.
        If Not bolIntern AndAlso chkBriefanrede.Checked Then bolGeaendert = True
    End Sub

#End Region

#Region "Speicherung"

    '
    ' Function
    '   Aenderungen_klaeren()
    ' Wird aufgerufen
    '   - lvAdressen_SelectedIndexChanged()
    '   - cmdNeu_Click()
    '   - cmdImport_Click()
    '   - frmAdressbuch_FormClosing()
    Private Function Aenderungen_klaeren() As Boolean

        Dim res As MsgBoxResult

        ' keine Änderung
        If Not bolGeaendert OrElse adrAktuell Is Nothing Then Return True

        ' Leere Adressen
        If txtName.Text.Trim = "" AndAlso txtVorname.Text.Trim = "" Then Return True

        ' Fragen, ob evtl. Änderungen zu speichern sind (ja/nein/abbrechen)
        '   Ja       -> Speichervorgang
        '   Nein     -> nichts tun, wegklicken
        '   Abbrechen -> Formularvorgang entsprechend abbrechen oder Rückgang ins Formular
        res = MsgBox("Die Änderungen an """ & Adresse_aus_Feldern().Anzeigename & """ sind noch nicht gespeichert. Jetzt speichern?", vbOKCancel Or vbQuestion Or vbAbortRetryIgnore, "QuanoBex RVG premium: Adressbuch")
        Select Case res
            Case MsgBoxResult.Yes
                ' The result of Speichern is passed on. A missing name or a failed write returns
                ' False, so the caller keeps the current address instead of moving on.
                Aenderungen_klaeren = Speichern()
            Case MsgBoxResult.No
                bolGeaendert = False
                Aenderungen_klaeren = True
            Case Else
                Aenderungen_klaeren = False
        End Select

    End Function

    '
    ' Function
    '   Speichern
    ' Rückgabewert
    '   True, wenn erfolgreich.
    '   False, wenn Abbruch gewünscht.
    ' Wird aufgerufen
    '   - cmdSpeichern_Click()
    '   - Aenderungen_klaeren()
    '   - cmdUebernehmen_Click()
    ' Beschreibung
    '   Speichert die eingestellte Adresse.
    '   Sollte eine fehlerhafte Eingabe vorliegen, wird auf die
    '   entsprechende Stelle geführt.
    '
    Private Function Speichern() As Boolean

        ' Adresse generieren
        Dim adr As clsAdresse = Adresse_aus_Feldern()

        ' Adresse testen
        If adr.Name = "" Then
            MsgBox("Bitte geben Sie mindestens den Namen bzw. die Firma ein.", vbInformation, "QuanoBex RVG premium: Adressbuch")
            txtName.Focus()
            Return False
        End If

        ' Inhaltsähnliche Daten vorhanden?
        If Not lstAlle.Exists(Function(a) a.Id = adr.Id) AndAlso Ist_doppelt(adr, lstAlle) Then
            If MsgBox("Diese Adresse ist im Adressbuch schon vorhanden. Trotzdem als weitere Adresse speichern?", vbYesNo Or vbQuestion, "QuanoBex RVG premium: Adressbuch") = vbNo Then
                Return False
            End If
        End If

        ' speichern
        Try
            ' The book is reloaded after writing, so lstAlle reflects storage. If writing fails,
            ' neither the list nor the fields change.
            Call Adresse_speichern(adr)
            ' Neuladen
            lstAlle = Adressen_laden()
        Catch ex As Exception
            MsgBox("Die Adresse konnte nicht gespeichert werden:" & vbNewLine & ex.Message, vbExclamation, "QuanoBex RVG premium: Adressbuch")
            Return False
        End Try

        ' aktuelle Adresse setzen
        adrAktuell = adr

        ' Veränderung abstellen
        bolGeaendert = False

        ' Liste neu füllen und
        ' geänderte Adresse markieren
        Liste_fuellen()
        ' This fires SelectedIndexChanged, but the Id matches adrAktuell, so the fields are not
        ' reloaded.
        Eintrag_markieren(adr.Id)

        ' Oberfläche anpassen
        Felder_anpassen()

        Return True

    End Function

    Private Sub cmdSpeichern_Click(sender As Object, e As EventArgs) Handles cmdSpeichern.Click
        Speichern()
    End Sub

    Private Sub cmdNeu_Click(sender As Object, e As EventArgs) Handles cmdNeu.Click
        ' Aktuelle Adresse klären
        If Aenderungen_klaeren() Then
            ' The fired SelectedIndexChanged finds no selection and returns, so the blank form is
            ' not overwritten.
            lvAdressen.SelectedItems.Clear()
            Adresse_anzeigen(New clsAdresse)
            txtName.Focus()
        End If
    End Sub

    Private Sub cmdLoeschen_Click(sender As Object, e As EventArgs) Handles cmdLoeschen.Click

        ' Sicherheitsfrage
        If adrAktuell Is Nothing OrElse MsgBox("Die Adresse """ & adrAktuell.Anzeigename & """ endgültig aus dem Adressbuch löschen?", vbYesNo Or vbQuestion Or vbDefaultButton2, "QuanoBex RVG premium: Adressbuch") = vbNo Then
            Exit Sub
        End If

        ' löschen
        Try
            Call Adresse_loeschen(adrAktuell.Id)
            ' Neuladen
            lstAlle = Adressen_laden()
        Catch ex As Exception
            MsgBox("Die Adresse konnte nicht gelöscht werden:" & vbNewLine & ex.Message, vbExclamation, "QuanoBex RVG premium: Adressbuch")
            Exit Sub
        End Try

        ' Liste neu füllen und
        ' leere Adresse einsetzen
        Liste_fuellen()
        ' The blank address has no changes, so the following selection of the first entry shows it
        ' without a prompt.
        Adresse_anzeigen(New clsAdresse)

        If lvAdressen.Items.Count > 0 Then lvAdressen.Items.Item(0).Selected = True

    End Sub

#End Region

#Region "Öffentliche Eigenschaften und schließende Aktionen"

    '
    ' Sub
    '   cmdUebernehmen_click()
    ' Wird aufgerufen
    '   - wenn der Übernehmen-Button geklickt wird.
    ' Beschreibung
    '   Ggf. Nachfrage zum Speichern, dann Rückgabe der gewählten
    '   Adresse und Schließen des Formulars.
    '
    Private Sub cmdUebernehmen_Click(sender As Object, e As EventArgs) Handles cmdUebernehmen.Click

        Dim adr As clsAdresse

        ' Keine Angaben vorhanden
        ' => Kein Speichern, kein Übernehmen, sondern zurück zum Formular
        adr = Adresse_aus_Feldern()
        ' Accepting needs a name or a first name. Storing needs the name itself.
        If adr.Name = "" AndAlso adr.Vorname = "" Then
            MsgBox("Bitte wählen Sie eine Adresse aus.", vbInformation, "QuanoBex RVG premium: Adressbuch")
            Exit Sub
        End If

        ' Änderungen ggf. im Adressbuch speichern
        If bolGeaendert Then
            ' Cancel returns to the form, and Yes stops if saving fails. Any other answer returns
            ' the edited address without storing it.
            Select Case MsgBox("Die Änderungen auch im Adressbuch speichern?", vbOKCancel Or vbQuestion Or vbAbortRetryIgnore, "QuanoBex RVG premium: Adressbuch")
                Case MsgBoxResult.Cancel
                    ' zurück zum Formular
                    Exit Sub
                Case MsgBoxResult.Yes
                    If Not Speichern() Then Exit Sub
                Case Else
                    ' ohne Veränderung im Adressbuch übernehmen
            End Select
        End If

        ' Rückgabe übernehmen
        Gewaehlt = adr

        ' Schließung mit positivem Rückgabewert.
        DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    '
    ' Sub
    '   frmAdressbuch_FormClosing
    ' Wird aufgerufen
    '   Wenn das Formular geschlossen wird.
    ' Beschreibung
    '   Vor dem Schließen kann eine Veränderung abgefangen werden,
    '   wenn eine Übernahme noch nicht stattgefunden hat.
    '
    Private Sub frmAdressbuch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyClass.FormClosing

        ' Bei bestätigtem Schließen hier keine Aktion.
        If DialogResult = DialogResult.OK Then Exit Sub

        ' Im Abbruchfall Statusänderungen berücksichtigen.
        If Not Aenderungen_klaeren() Then e.Cancel = True : Exit Sub

    End Sub

#End Region

    '
    ' Sub
    '   cmdImport_Click
    ' Wird aufgerufen
    '   Durch Klick auf den Importbutton. Liest eine Adressdatei der
    '   früheren Adressverwaltung ein und übernimmt die neuen Adressen.
    '
#Region "Import und Serialisieren"
    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click

        ' Offene Änderungen klären,
        ' dann Altdatei auswählen und einlesen.
        If Not Aenderungen_klaeren() Then Exit Sub

        Using dlg As New OpenFileDialog With {
            .Title = "QuanoBex RVG premium: Adressen der früheren QuanoBex-Adressverwaltung importieren",
            .Filter = "Adressdatei der QuanoBex-Adressverwaltung (*.dat)|*.dat",
            .InitialDirectory = Adressbuch_Ordner()}

            If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                ' Abbruch
                Exit Sub
            End If

            ' Adressdatei einlesen
            Try
                ' The format is checked before anything is read, so an unrelated file adds
                ' nothing.
                If Not Ist_Altdatei(dlg.FileName) Then
                    MsgBox("Die Datei hat nicht das Format der QuanoBex-Adressverwaltung.", vbInformation, "QuanoBex RVG premium: Import")
                    Exit Sub
                End If

                Dim lstNeu As New List(Of clsAdresse)
                Dim intDoppelt As Integer = 0
                For Each adr As clsAdresse In Altdaten_lesen(dlg.FileName)
                    ' Each entry is checked against the stored book and against entries already
                    ' accepted from this file. An address that appears twice in the file is
                    ' imported once and the second copy counts as a duplicate.
                    If Ist_doppelt(adr, lstAlle) OrElse Ist_doppelt(adr, lstNeu) Then
                        intDoppelt += 1
                    Else
                        lstNeu.Add(adr)
                    End If
                Next adr

                ' Nichts übergeben => fertig
                If lstNeu.Count = 0 Then
                    MsgBox("Keine neuen Adressen gefunden" & If(intDoppelt > 0, " (" & intDoppelt & " bereits im Adressbuch).", "."), vbInformation, "QuanoBex RVG premium: Import")
                    Exit Sub
                End If

                ' Nachfragen
                If MsgBox(lstNeu.Count & " Adressen importieren?" & If(intDoppelt > 0, vbNewLine & intDoppelt & " sind bereits im Adressbuch und werden übersprungen.", ""), vbOKCancel Or vbQuestion, "QuanoBex RVG premium: Import") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If

                ' Einfügen
                Call Adressen_hinzufuegen(lstNeu)
                lstAlle = Adressen_laden()

                ' Suche zurücksetzen
                ' Liste füllen
                ' Ersten neuen Eintrag markieren
                txtSuche.Text = ""
                ' Clearing txtSuche already refills the list through TextChanged when it held
                ' text. This call covers the case where the search was already empty.
                Liste_fuellen()
                ' lstNeu cannot be empty here, because that case returned above.
                Eintrag_markieren(lstNeu(0).Id)

            Catch exp As Exception
                ' Any failure while reading, adding or reloading ends here.
                MsgBox("Der Import ist fehlgeschlagen:" & vbNewLine & exp.Message, vbExclamation, "QuanoBex RVG premium: Import")
            End Try

        End Using

    End Sub

#End Region

End Class
