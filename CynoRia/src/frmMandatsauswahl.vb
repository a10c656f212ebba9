''' <summary>
''' Lets the user pick a case folder from the current and archived case directories of an external
''' case-management tool, choose a party from that case's dbl_bet.dat, and hand the chosen invoice
''' recipient back to frmStrafkosten. On Load the sync flag is checked, per-case fields and the
''' search position are reset, and LoadTree builds the tree, preselecting the case named in
''' adrdbl.dat. Selecting a case node runs LoadListView, which fills the party list and prefills the
''' claim fields from frmStrafkosten. The two confirm buttons run Empfaenger_festlegen; one of them
''' also appends a record to rechner.dat. Both then set the shared Briefanrede, GeschaeftszeichenR
''' and bolAbbruch values for the caller and dispose the form. iKnoten1/iKnoten2 keep the search
''' position between search calls.
''' </summary>
Public Class frmMandatsauswahl
    ''' <summary>
    ''' Full folder path of the selected case, taken from the node's Name in LoadListView.
    ''' </summary>
    Private str_MV_Pfad_adrbl As String
    ''' <summary>
    ''' Group index and child index of the last search hit; -1/-1 means the next search starts at
    ''' the first case of the first group.
    ''' </summary>
    Private iKnoten1, iKnoten2 As Integer
    ''' <summary>
    ''' Sixth line of the last record in adrdbl.dat; a case whose folder text contains it is
    ''' preselected in LoadTree.
    ''' </summary>
    Private strAktuellesMandatGeschäftszeichen As String = ""
    ''' <summary>
    ''' Text of the selected case node, written as the first column of the rechner.dat record.
    ''' </summary>
    Private str_MV_Aktuell As String = "" 'wird später gesetzt
    Private Briefanrede_Mandat As String
    Private Titel_Mandat As String
    Private Vorname_Mandat As String
    Private Nachname_Mandat As String
    Private Adresse_Mandat As String
    ''' <summary>
    ''' Set to the selected node's text in LoadListView and passed to
    ''' frmStrafkosten.Empfaenger_aus_Mandat as the case reference.
    ''' </summary>
    Private Geschaeftszeichen_Mandat As String

    ''' <summary>
    ''' Second Load handler; it only fits the form to the screen, independent of the data loading in
    ''' frmMandatsauswahl_Load.
    ''' </summary>
    Private Sub Bildschirm_einpassen(sender As Object, e As EventArgs) Handles MyBase.Load
        In_Bildschirm_einpassen(Me)
    End Sub
    Private Sub frmMandatsauswahl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A value of 0 means synchronisation is off, so the form is disposed before any file is
        ' read.
        If intMandatSync = 0 Then
            MsgBox("Die Synchronisation mit der Mandatsverwaltung ist nicht aktiviert." & ChrW(13) & ChrW(10) & " Sie können dies unter 'Einstellungen' ändern.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "QuanoBex: Mandatsverwaltung aktivieren")
            [Dispose]()
            Exit Sub
        End If
        ' An address already entered in frmStrafkosten is shown as a one-line debtor, with each
        ' line break replaced by ", ", so "A" & vbNewLine & "B" becomes "A, B".
        If frmStrafkosten.txtAdresse.Text <> "" Then
            MsgBox("Sie haben manuell einen Adressaten für die Rechnung ausgewählt." &
                   "Bitte beachten Sie, dass dieser Adressat überschrieben wird, wenn Sie " &
                   "nach der Mandatsauswahl ausdrücklich einen anderen Empfänger auswählen sollten.",
                   MsgBoxStyle.Information Or MsgBoxStyle.OkOnly,
                   "QuanoBex RVG premium: Adressat übernehmen")
            txtKostenschuldner.Text = Replace(frmStrafkosten.txtAdresse.Text, vbNewLine, ", ")
        End If
        Adresse = frmStrafkosten.txtAdresse.Text
        Briefanrede_Mandat = ""
        Titel_Mandat = ""
        Vorname_Mandat = ""
        Nachname_Mandat = ""
        Adresse_Mandat = ""
        Geschaeftszeichen_Mandat = ""
        ' Resets the search so a reopened form starts from the beginning.
        iKnoten1 = -1
        iKnoten2 = -1
        LoadTree() ' Run the code to create the node tree.

    End Sub

    Private Sub LoadTree()
        Dim str_MV_Adrdbl As String
        Dim str_MV_AllgmEinstellungen As String
        Dim intLen As Integer
        Dim sFileName As String = ""
        Dim Mandatseinstellungen As New clsGrundeinstellungen

        ' Any runtime error below, including a missing case directory, jumps to Fehlerroutine; the
        ' tree may then be left half built.
        On Error GoTo Fehlerroutine

        Call Mandatseinstellungen.Mandatsverwaltung_Einstellungen()
        'Pfad zur Datei der Mandatsdaten festlegen

        str_MV_AllgmEinstellungen = str_MV_Allgemein & "adrdbl.dat"
        ' Dir returns "" when the file does not exist; LoadTree then only warns and continues
        ' without a preselection.
        str_MV_Adrdbl = Dir(str_MV_AllgmEinstellungen)
        If str_MV_Adrdbl <> "" Then
            FileOpen(1, str_MV_AllgmEinstellungen, OpenMode.Input)
            ' The file holds two header lines followed by eight-line records; the loop overwrites
            ' the value each time, so the last record's sixth line wins. If a record is cut short,
            ' reading past the end raises an error that lands in Fehlerroutine.
            LineInput(1) 'Kopfzeile überlesen
            LineInput(1)
            Do While Not EOF(1)
                LineInput(1)
                LineInput(1)
                LineInput(1)
                LineInput(1)
                LineInput(1)
                strAktuellesMandatGeschäftszeichen = LineInput(1)
                LineInput(1)
                LineInput(1)
            Loop
            FileClose(1)
        Else
            MsgBox("Die Übergabedatei der Mandatsverwaltung (" & str_MV_AllgmEinstellungen & ") für das aktuelle Mandate wurde nicht gefunden. " & vbNewLine & "Überprüfen Sie bitte ob die Mandatsverwaltung korrekt installiert ist.", MsgBoxStyle.Information, "QuanoBex RVG premium: Mandatsadresse übernehmen")
        End If
        lvBeteiligte.Items.Clear()
        'Liste der Mandate
        If My.Computer.FileSystem.GetDirectories(str_MV_AktuelleMandate).Count = 0 Then
            MsgBox("In dem vorgegebenen Mandatsordner " & str_MV_AktuelleMandate & " befindet sich kein Mandat. Prüfen Sie bitte die Einstellungen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Übergabedatei fehlt")
            [Dispose]()
            Exit Sub
        End If

        tvMandate.Nodes.Clear()
        Dim RootNode As TreeNode = tvMandate.Nodes.Add("Aktuelle Mandate")
        Dim child As TreeNode
        ' Each subfolder gets a node keyed by its full path, with the base path cut off as its
        ' text, so base "C:\M\" and folder "C:\M\12-23" give text "12-23".
        For Each i In My.Computer.FileSystem.GetDirectories(str_MV_AktuelleMandate)
            sFileName = i
            intLen = Len(str_MV_AktuelleMandate)
            RootNode.Nodes.Add(sFileName, Mid(sFileName, intLen + 1))
            ' Substring match. A later match overrides an earlier one, and because archived cases
            ' are scanned afterwards, an archived match wins.
            If strAktuellesMandatGeschäftszeichen <> "" And InStr(RootNode.Nodes(sFileName).Text, strAktuellesMandatGeschäftszeichen) > 0 Then
                RootNode.Expand()
                tvMandate.SelectedNode = RootNode.Nodes(sFileName)
            End If
        Next
        ' Image indexes are set on the two group nodes only.
        RootNode.ImageIndex = 1
        RootNode.SelectedImageIndex = 2

        child = tvMandate.Nodes.Add("Archivierte Mandate")
        For Each i In My.Computer.FileSystem.GetDirectories(str_MV_ArchivierteMandate)
            sFileName = i
            intLen = Len(str_MV_ArchivierteMandate)
            child.Nodes.Add(sFileName, Mid(sFileName, intLen + 1))
            If strAktuellesMandatGeschäftszeichen <> "" And InStr(child.Nodes(sFileName).Text, strAktuellesMandatGeschäftszeichen) > 0 Then
                child.Expand()
                tvMandate.SelectedNode = child.Nodes(sFileName)
            End If
        Next
        child.ImageIndex = 1
        child.SelectedImageIndex = 2
        Exit Sub
Fehlerroutine:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & ChrW(13) & ChrW(10) & Err.Description, MsgBoxStyle.Critical, "QuanoBex RVG premium: Mandate anzeigen")
    End Sub

    Private Sub tvMandate_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvMandate.AfterSelect
        ' Clicking a group node clears the parties and claim fields instead of loading a case.
        If tvMandate.SelectedNode.Text = "Aktuelle Mandate" Or tvMandate.SelectedNode.Text = "Archivierte Mandate" Then
            lvBeteiligte.Items.Clear()
            txtKostenschuldner.Text = ""
            txtFaelligkeit.Text = ""
            txtBegleittext.Text = ""
            txtForderungsbetrag.Text = ""
            Exit Sub
        End If
        str_MV_Aktuell = tvMandate.SelectedNode.Text
        ' Shared name variables are cleared so values from a previously chosen case are not
        ' carried over.
        strNachname = ""
        strVorname = ""
        strTitel = ""
        str_MV_AktuellesMandatName = tvMandate.SelectedNode.Text
        LoadListView()
    End Sub

    Private Sub LoadListView()
        Dim str_MV_lvBeteiligte_dbl_bet As String
        Dim str_kuerzelfelder() As String
        Dim j As Integer
        Dim ersterWert As Boolean
        On Error GoTo Fehlerroutine

        ' The node's Name holds the full folder path, so the party file is read from inside the
        ' case folder.
        str_MV_lvBeteiligte_dbl_bet = tvMandate.SelectedNode.Name & "\dbl_bet.dat"

        If Dir(str_MV_lvBeteiligte_dbl_bet) = "" Then
            MsgBox("Die Übergabedatei der Mandatsverwaltung (" & str_MV_lvBeteiligte_dbl_bet & ") wurde nicht gefunden." & vbNewLine & "Überprüfen Sie bitte die Installation der Mandatsverwaltung.", MsgBoxStyle.Information, "QuanoBex RVG premium: Mandatsadresse übernehmen")
            [Dispose]()
            Exit Sub
        End If
        lvBeteiligte.Items.Clear()
        str_MV_Pfad_adrbl = tvMandate.SelectedNode.Name
        ersterWert = True
        ' Read as Windows code page 1252; the first line is a header and is skipped via
        ' ersterWert.
        For Each ZeileBeteiligter As String In System.IO.File.ReadAllLines(str_MV_lvBeteiligte_dbl_bet, System.Text.Encoding.GetEncoding(1252))
            If ersterWert Then
                ersterWert = False
            Else
                ' Tab-separated fields. ReDim Preserve grows short rows to eight entries, so a
                ' 5-field row gets indexes 5–7 as Nothing, which are then set to "". Longer rows
                ' keep their extra fields, which are ignored.
                str_kuerzelfelder = ZeileBeteiligter.Split(Chr(9))
                ReDim Preserve str_kuerzelfelder(Math.Max(str_kuerzelfelder.Length - 1, 7))

                For j = 0 To 7
                    If str_kuerzelfelder(j) Is Nothing Then str_kuerzelfelder(j) = ""
                Next
                ' Prüfen ob Familienname, Vorname und Firmenname leer sind
                If (str_kuerzelfelder(4) & str_kuerzelfelder(5) & str_kuerzelfelder(6)).Trim() <> "" Then
                    With lvBeteiligte.Items.Add(str_kuerzelfelder(0))
                        For j = 1 To 7
                            .SubItems.Add(str_kuerzelfelder(j))
                        Next
                    End With
                End If
            End If
        Next
        If lvBeteiligte.Items.Count = 0 Then
            MsgBox("Das Mandat enthält keine Beteiligten", MsgBoxStyle.Information, "QuanoBex RVG premium: Adressübernahme aus Mandatsverwaltung")
        End If
        ' Forces a fresh selection, so no party from a previously shown case stays selected.
        lvBeteiligte.SelectedItems.Clear() 'Für den Fall, dass später ein anderer Kunde ausgewählt wurde
        Geschaeftszeichen_Mandat = tvMandate.SelectedNode.Text
        txtKostenschuldner.Text = ""
        txtRechnungsnummer.Text = strRechnungsnummer

        ' Prefills due date, text and amount from frmStrafkosten.
        Call Forderung_vorbelegen()

        Exit Sub
Fehlerroutine:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & ChrW(13) & ChrW(10) & Err.Description, MsgBoxStyle.Critical, "QuanoBex RVG premium: Mandatsadresse übernehmen")
    End Sub

    Private Sub lvBeteiligte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvBeteiligte.SelectedIndexChanged
        Dim current_item As ListViewItem
        If lvBeteiligte.SelectedItems.Count = 0 Then Exit Sub

        current_item = lvBeteiligte.SelectedItems.Item(0)

        ' The debtor line is built from fields 4, 3 and 2 in that order, with blank ones dropped,
        ' so "X", "" and "Z" give "X, Z".
        Dim arrEmpfaenger = New String() {current_item.SubItems(4).Text, current_item.SubItems(3).Text, current_item.SubItems(2).Text}
        txtKostenschuldner.Text = String.Join(", ", arrEmpfaenger.Where(Function(s) s.Trim() <> ""))

    End Sub
    Private Sub Forderung_vorbelegen()
        ' "d" gives the short date. The amount uses group separators and two decimals in the
        ' current culture, so 1234.5 shows as 1.234,50 under German settings.
        txtFaelligkeit.Text = Format(frmStrafkosten.dtpFaelligkeit.Value, "d")
        txtBegleittext.Text = "Rechnung v. " & Today()
        txtForderungsbetrag.Text = Format(frmStrafkosten.Rechnung_Zahlbetrag, "##,##0.00")
    End Sub

    ''' <summary>
    ''' Returns True only when a recipient is settled. A selected party's fields 1–6, then the case
    ''' reference, then field 7 are passed to frmStrafkosten. Without a selection, the recipient
    ''' already in frmStrafkosten is offered, and an empty one or a No answer returns False.
    ''' </summary>
    Private Function Empfaenger_festlegen() As Boolean
        Dim aktuelerEmpfaenger As String
        Dim current_item As ListViewItem

        If lvBeteiligte.SelectedItems.Count > 0 Then
            '#17 Der aktuell ausgewählte Beteiligte wird im frmstrafkosten angezeigt.
            '#17' Strecke der Informationen an frmStrafkosten
            current_item = lvBeteiligte.SelectedItems.Item(0)
            frmStrafkosten.Empfaenger_aus_Mandat(current_item.SubItems.Item(1).Text, current_item.SubItems.Item(2).Text,
                                                 current_item.SubItems.Item(3).Text, current_item.SubItems.Item(4).Text,
                                                 current_item.SubItems.Item(5).Text, current_item.SubItems.Item(6).Text,
                                                 Geschaeftszeichen_Mandat, current_item.SubItems.Item(7).Text)
            Empfaenger_festlegen = True
        Else
            ' Frage, ob mit dem aktuellen Empfänger gearbeitet wird 
            aktuelerEmpfaenger = frmStrafkosten.Empfaengername()
            If aktuelerEmpfaenger = "" Then
                MsgBox("Bitte wählen Sie in der Liste den Beteiligten aus, der die Rechnung erhalten soll.", MsgBoxStyle.Information, "QuanoBex RVG premium: Empfänger der Rechnung")
                Empfaenger_festlegen = False
            ElseIf MsgBox("Sie haben keinen Beteiligten ausgewählt." & vbNewLine & vbNewLine & "Soll die Rechnung an den bereits eingetragenen Empfänger gehen?" & vbNewLine & "   " & aktuelerEmpfaenger & vbNewLine & vbNewLine & "Nein: zurück zur Auswahl",
                        MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2,
                        "QuanoBex RVG premium: Empfänger der Rechnung") <> MsgBoxResult.Yes Then
                Empfaenger_festlegen = False
            Else
                txtKostenschuldner.Text = aktuelerEmpfaenger
                Empfaenger_festlegen = True
            End If
        End If
    End Function

    Private Sub txtMandatssuche_TextChanged(sender As Object, e As EventArgs) Handles txtMandatssuche.TextChanged
        Dim strKnotenname As String
        Dim child As TreeNode
        Dim iKnoten1_count, iKnoten2_count As Integer

        ' Each call, from a keystroke or from cmdSucheWeiter, resumes after the previous hit
        ' instead of restarting.
        If txtMandatssuche.Text <> "" Then
            strKnotenname = txtMandatssuche.Text
            ' Steps past the last hit. At the end of group 0 it moves to child 0 of group 1. At
            ' the end of group 1 it wraps: with groups of 3 and 2 cases, a hit at (1,1) gives the
            ' message and a reset without searching.
            If iKnoten1 > -1 And iKnoten2 > -1 Then
                If tvMandate.Nodes(iKnoten1).Nodes.Count - 1 > iKnoten2 Then
                    iKnoten2 += 1
                Else
                    If iKnoten1 > 0 Then
                        MsgBox("Das Ende der Mandatsliste ist erreicht! Die Suche beginnt von vorn.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "QuanoBex RVG premium: Mandatssuche")
                        iKnoten1 = -1
                        iKnoten2 = -1
                        Exit Sub
                    Else
                        iKnoten1 += 1
                        iKnoten2 = 0
                    End If

                End If
            Else
                iKnoten1 = 0
                iKnoten2 = 0
            End If
            ' Scans from the resume point onward. Only the first scanned group starts at iKnoten2;
            ' later groups start at child 0.
            For iKnoten1_count = iKnoten1 To tvMandate.Nodes.Count - 1
                child = tvMandate.Nodes(iKnoten1_count)
                For iKnoten2_count = iKnoten2 To child.Nodes.Count - 1
                    If InStr(child.Nodes(iKnoten2_count).Text, strKnotenname) > 0 Then
                        tvMandate.SelectedNode = tvMandate.Nodes(iKnoten1_count).Nodes(iKnoten2_count)
                        iKnoten1 = iKnoten1_count
                        iKnoten2 = iKnoten2_count
                        Exit Sub
                    End If
                Next
                iKnoten2 = 0
            Next
            ' No further match was found, so the position resets and the next call starts over.
            MsgBox("Das Ende der Mandatsliste ist erreicht! Die Suche beginnt von vorn.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "QuanoBex RVG premium: Mandatssuche")
            iKnoten1 = -1
            iKnoten2 = -1
        Else
            iKnoten1 = -1
            iKnoten2 = -1
            ' Clearing the search text jumps back to the first current case.
            tvMandate.SelectedNode = tvMandate.Nodes(0).FirstNode
        End If

    End Sub

    Private Sub cmdSucheWeiter_Click(sender As Object, e As EventArgs) Handles cmdSucheWeiter.Click
        ' Reuses the search handler, so the button finds the next match for the same text.
        txtMandatssuche_TextChanged(sender, e)
    End Sub
    Private Sub btnZumMandatSpeichern_Click(sender As Object, e As EventArgs) Handles btnZumMandatSpeichern.Click

        ' 1. Es wurde ein Empfänger der Rechnung identifiziert
        If Empfaenger_festlegen() = False Then
            Exit Sub
        Else
            ' The record is written before the form is disposed, while its text boxes are still
            ' readable.
            Call Forderung_schreiben()
            Briefanrede = frmStrafkosten.txtBriefanrede.Text
            GeschaeftszeichenR = frmStrafkosten.txtGeschaeftszeichen.Text
            ' False tells the caller that a recipient was chosen and processing continues.
            bolAbbruch = False
            [Dispose]()
        End If
    End Sub

    Private Sub Forderung_schreiben()
        ' Appends one tab-separated line: case, debtor, invoice number, amount, due date and text.
        ' If the file is missing, it is created, and the line is preceded by an empty line.
        If Dir(str_MV_Allgemein & "rechner.dat") <> "" Then
            'hier Datensatz ausgeben
            My.Computer.FileSystem.WriteAllText(str_MV_Allgemein & "rechner.dat", str_MV_Aktuell & Chr(9) & txtKostenschuldner.Text & Chr(9) & txtRechnungsnummer.Text &
                Chr(9) & txtForderungsbetrag.Text & Chr(9) & txtFaelligkeit.Text & Chr(9) & txtBegleittext.Text & vbNewLine, True, System.Text.Encoding.GetEncoding(1252))
        Else
            'Falls Datei fehlt, Daten aber ausgeben
            My.Computer.FileSystem.WriteAllText(str_MV_Allgemein & "rechner.dat", vbNewLine & str_MV_Aktuell & Chr(9) & txtKostenschuldner.Text & Chr(9) & txtRechnungsnummer.Text &
                Chr(9) & txtForderungsbetrag.Text & Chr(9) & txtFaelligkeit.Text & Chr(9) & txtBegleittext.Text & vbNewLine, True, System.Text.Encoding.GetEncoding(1252))
        End If
    End Sub

    Private Sub btnWeiterOhneSpeichern_Click(sender As Object, e As EventArgs) Handles btnWeiterOhneSpeichern.Click
        ' 1. Es wurde ein Empfänger der Rechnung identifiziert
        If Empfaenger_festlegen() = False Then
            Exit Sub
        Else
            Briefanrede = frmStrafkosten.txtBriefanrede.Text
            GeschaeftszeichenR = frmStrafkosten.txtGeschaeftszeichen.Text
            ' Clears the case name, since no record is written to the case.
            str_MV_AktuellesMandatName = ""
            bolAbbruch = False
            [Dispose]()
        End If
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        ' True tells the caller that the selection was cancelled.
        bolAbbruch = True
        [Dispose]()

    End Sub

    Private Sub txtForderungsbetrag_Leave(sender As Object, e As EventArgs) Handles txtForderungsbetrag.Leave
        Dim Zahlbetrag As String
        Zahlbetrag = txtForderungsbetrag.Text
        ' An empty result from Zahl_pruefen counts as rejection, so the typed text is restored and
        ' focus returns to the field.
        txtForderungsbetrag.Text = Zahl_pruefen(txtForderungsbetrag.Text)
        If txtForderungsbetrag.Text = "" Then
            txtForderungsbetrag.Text = Zahlbetrag
            txtForderungsbetrag.Focus()
        End If
    End Sub

End Class
