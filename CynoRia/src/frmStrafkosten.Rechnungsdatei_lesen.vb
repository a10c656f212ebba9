' Loads a saved invoice text file into the form by reading it strictly line by line and writing
' each value into controls and form fields. The used fee-table versions and the VAT choice are
' read from the same file first by separate helpers; then the file is opened and its header
' checked. Next come fixed label/value pairs, the address, optional `$Tag$` metadata blocks, the
' invoice type, the matters (via `Angelegenheiten_lesen`) and optional trailing blocks. The order
' of `LineInput` calls must match the file layout exactly, because every read advances the same
' file channel. Recalculation and display updates run only after the whole file has been read.
Imports System.Globalization

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    'Für die Einlesemethoden

    'Erkennungszeichen

    Private Sub Rechnung_oeffnen_alt(ByRef sFile As String)

        'Alle Musterwerte löschen:
        Musterwerte_zuruecksetzen()

        ' From here on, any runtime error, including reading past the end of the file, jumps to
        ' `Err_Handler`, which shows the error text and number and leaves the method.
        On Error GoTo Err_Handler

        Dim sBuffer As String
        Dim iFile As Short
        Dim Versionen As List(Of Integer)
        Dim sVat As String

        'Ermitteln, welche RVG-Versionen für die Angelegenheiten in der Datei genutzt wurden
        Versionen = RVG_Versionen_der_Datei(sFile)
        'Ermitteln, ob USt berechnet und ausgewiesen wurde
        sVat = USt_der_Datei(sFile)


        ' `FreeFile` returns the lowest unused file number. A value above 1 means number 1 is
        ' still held, so it is closed and a number is requested again.
        iFile = FreeFile()
        If iFile > 1 Then
            FileClose(1)
            iFile = FreeFile()
        End If

        FileOpen(iFile, sFile, OpenMode.Input)
        ' Only the first line is guarded against an empty file. Every later `LineInput` relies on
        ' the layout and falls to `Err_Handler` if the file ends early.
        If Not EOF(iFile) Then
            sBuffer = LineInput(iFile)
        Else
            MsgBox("Die ausgewählte Datei ist leer." & vbNewLine & "Der Ladevorgang wird abgebrochen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Versuch leere Datei zu laden")
            FileClose(iFile)
            Exit Sub
        End If


        'Erster Wert ist das Erkennungszeichen:
        Dim VersionsNr As Integer
        'Zur Kompatibilität auch 'RVGdigital-Strafkosten'
        If InStr(sBuffer, "RVGdigital-Strafkosten: Version 1") > 0 Then
            VersionsNr = 1
        ElseIf InStr(sBuffer, "CynoRia: Version 2") > 0 Then
            VersionsNr = 2
        ElseIf sBuffer.StartsWith(DATEIKENNUNG) Then
            VersionsNr = 3
        Else
            VersionsNr = 0
        End If
        ' Version 1 is rejected with its own message. `Case Is < 2` then only catches 0, an
        ' unknown header. Versions 2 and 3 continue loading.
        Select Case VersionsNr
            Case 1
                MsgBox("Sie haben eine Rechnungsdatei ausgewählt," & vbNewLine & "die mit einer älteren Version von 'CynoRia' erstellt wurde." & vbNewLine & _
                       "Wegen zahlreicher Verbesserungen kann diese Datei leider nur mit" & vbNewLine & _
                       "Ihrer bisherigen Programm-Version (bis Version 1.5) bearbeitet werden.", MsgBoxStyle.Information, _
                       "QuanoBex RVG premium: Versuch alte Rechnung zu laden")
                FileClose(iFile)
                Exit Sub
            Case Is < 2
                MsgBox("Sie haben keine QuanoBex RVG premium Datei ausgewählt," & vbNewLine & "Die Datei enthält nicht die notwendigen Informationen." & vbNewLine & "Der Ladevorgang wird abgebrochen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Versuch fremde Datei zu laden")
                FileClose(iFile)
                Exit Sub
        End Select


        Gemeinsamer_Wert_setzen(0)

        ' The VAT value comes from `USt_der_Datei`. The `$Umsatzsteuer$` block further down is
        ' therefore skipped rather than applied.
        UStWahl = sVat
        USt_anzeigen()

        'Vorsteuerabzugsberechtigt
        sBuffer = LineInput(iFile)
        ' Each setting is stored as two lines, a label line that is discarded and the value line.
        ' For example, the lines "Vorsteuer" and "True" check `optVorsteuer`; any other value
        ' checks `optKeineVorsteuer`.
        sBuffer = LineInput(iFile) 'Es folgt das Vorsteuerabzugsberechtigungsflag:
        If sBuffer = "True" Then
            optVorsteuer.Checked = True
        Else
            optKeineVorsteuer.Checked = True
        End If

        'Verguetungsart
        sBuffer = LineInput(iFile)
        sBuffer = LineInput(iFile) 'Vergütungsart der Sachbearbeiter
        ' "True" is accepted alongside "Pflichtverteidiger", so a plain flag and the named value
        ' both select this option. Any unrecognised value falls through to `Case Else`.
        Select Case sBuffer
            Case "Pflichtverteidiger", "True"
                optPflichtverteidiger.Checked = True
                bolPflichtverteidiger = True
                bolPKH = False
                ts_Rechnung_Erhoehen.Enabled = False
                ts_Rechnung_Erniedrigen.Enabled = False
            Case "PKH"
                optPKH.Checked = True
                bolPflichtverteidiger = False
                bolPKH = True
            Case Else 'Wahlanwalt
                optWahlanwalt.Checked = True
                bolPflichtverteidiger = False
                bolPKH = False
        End Select
        ' The increase/decrease toolbar buttons are disabled in the `Pflichtverteidiger` case and
        ' re-enabled for every other type.
        If Not bolPflichtverteidiger Then
            ts_Rechnung_Erhoehen.Enabled = True
            ts_Rechnung_Erniedrigen.Enabled = True
        End If
        'Kann erst hier aufgerufen werden...
        Hinweis_Verguetungsart()

        'Den Adressaten und die Briefanrede einlesen
        sBuffer = LineInput(iFile)
        sBuffer = LineInput(iFile) 'Es folgt der Adressat
        ' If the path contains "lsv", this line and the address lines are still consumed, but they
        ' are not shown in the text boxes.
        If InStr(1, sFile, "lsv") = 0 Then
            txtAdressat.Text = sBuffer
        End If
        'Adresse einlesen
        sBuffer = LineInput(iFile)
        sBuffer = LineInput(iFile) 'Adressat
        ' Address lines are collected until a line containing "$" appears. That terminator stays
        ' in `sBuffer` and starts the metadata loop. For example, lines "Main St 1", "12345 Town",
        ' "$" give a two-line address.
        Do Until InStr(1, sBuffer, "$") > 0
            If Adresse = "" Then
                Adresse = sBuffer
            Else
                Adresse = Adresse & vbNewLine & sBuffer
            End If
            sBuffer = LineInput(iFile)
        Loop
        If InStr(1, sFile, "lsv") = 0 Then
            txtAdresse.Text = Adresse
        End If

        If sBuffer = "" And Not EOF(iFile) Then
            sBuffer = LineInput(iFile)
        End If

        'und nun der Teil mit den Metadaten
        Do Until sBuffer = ""
            Select Case sBuffer
                Case "$"
                    If EOF(iFile) Then Exit Do
                    sBuffer = LineInput(iFile)
                Case "$Kaeufer$"
                    Dim sKaeuferdaten As String = ""
                    Dim lstKaeuferdaten As New List(Of String)
                    ' Buyer lines are read until a lone "$" or end of file. Each field below is
                    ' applied only if its line exists, so files with fewer lines still load.
                    While True
                        If EOF(iFile) Then Exit While
                        sKaeuferdaten = LineInput(iFile)
                        If sKaeuferdaten = "$" Then Exit While
                        lstKaeuferdaten.Add(sKaeuferdaten)
                    End While

                    If lstKaeuferdaten.Count >= 1 Then 'Kaeufer_Nachname
                        txtKaeufer_Name.Text = lstKaeuferdaten.Item(0)
                        strKaeuferName = txtKaeufer_Name.Text
                    End If
                    If lstKaeuferdaten.Count >= 2 Then 'Kaeufer_Vorname
                        txtKaeufer_Vorname.Text = lstKaeuferdaten.Item(1)
                        ' The display name puts the first name before the surname. For example,
                        ' surname "Muster" and first name "Eva" give "Eva Muster"; an empty first
                        ' name leaves only the surname.
                        strKaeuferName = If(txtKaeufer_Vorname.Text <> "", txtKaeufer_Vorname.Text & " " & strKaeuferName, strKaeuferName)
                    End If
                    If lstKaeuferdaten.Count >= 3 Then 'Kaeufer_Strasse
                        txtKaeufer_Strasse.Text = lstKaeuferdaten.Item(2)
                        strKaeuferStrasse = txtKaeufer_Strasse.Text
                    End If
                    If lstKaeuferdaten.Count >= 4 Then 'Kaeufer_PLZ
                        txtKaeufer_PLZ.Text = lstKaeuferdaten.Item(3)
                        strKaeuferPLZ = txtKaeufer_PLZ.Text
                    End If
                    If lstKaeuferdaten.Count >= 5 Then 'Kaeufer_Ort
                        txtKaeufer_Ort.Text = lstKaeuferdaten.Item(4)
                        strKaeuferOrt = txtKaeufer_Ort.Text
                    End If
                    If lstKaeuferdaten.Count >= 6 Then 'Kaeufer_Anrede
                        ' The salutation is selected only if it is already one of the combo box
                        ' items. Unknown text leaves the current selection unchanged.
                        If cboAnrede.Items.Contains(lstKaeuferdaten.Item(5)) Then
                            cboAnrede.SelectedItem = lstKaeuferdaten.Item(5)
                        End If
                    End If
                    If lstKaeuferdaten.Count >= 7 Then 'Kaeufer_Titel
                        txtKaeufer_Titel.Text = lstKaeuferdaten.Item(6)
                    End If
                    If lstKaeuferdaten.Count >= 8 Then 'Kaeufer_Zusatz
                        txtKaeufer_Zusatz.Text = lstKaeuferdaten.Item(7)
                    End If
                    If lstKaeuferdaten.Count >= 9 Then 'Briefanrede_Manueller_Text
                        ' Stored as a nullable value and only set when a ninth line exists. It is
                        ' applied to the checkbox after the loop and then cleared.
                        bolBriefanredeManuellDatei = lstKaeuferdaten.Item(8) = "1"
                    End If
                    If lstKaeuferdaten.Count >= 10 Then '1.Partei
                        txtPartei1.Text = lstKaeuferdaten.Item(9)
                    End If
                    If lstKaeuferdaten.Count >= 11 Then '2.Partei
                        txtPartei2.Text = lstKaeuferdaten.Item(10)
                    End If


                    If Not EOF(iFile) Then
                        sBuffer = LineInput(iFile)
                    Else
                        sBuffer = ""
                    End If
                Case "$Briefanrede$" 'Briefanrede
                    Dim sBriefanrede As String
                    If Not EOF(iFile) Then
                        sBriefanrede = LineInput(iFile)
                        ' The flag is raised only while `txtBriefanrede` is set. This marks the
                        ' text change as coming from loading whenever a manual-salutation value
                        ' was read.
                        bolEmpfaengerIntern = bolBriefanredeManuellDatei.HasValue
                        txtBriefanrede.Text = sBriefanrede
                        bolEmpfaengerIntern = False
                        Briefanrede = sBriefanrede
                    End If
                    If Not EOF(iFile) Then
                        sBuffer = LineInput(iFile)
                    Else
                        sBuffer = ""
                    End If
                Case "$Geschäftszeichen$" 'Geschäftszeichen
                    Dim sGeschaeftszeichen As String
                    If Not EOF(iFile) Then
                        sGeschaeftszeichen = LineInput(iFile)
                        If sGeschaeftszeichen <> "" Then
                            txtGeschaeftszeichen.Text = sGeschaeftszeichen
                        End If
                    End If

                    If Not EOF(iFile) Then
                        sBuffer = LineInput(iFile)
                    Else
                        sBuffer = ""
                    End If
                Case "$GeschaeftszeichenEmpfaenger$" 'Geschäftszeichen Empfänger
                    Dim sGeschaeftszeichenEmpf As String
                    If Not EOF(iFile) Then
                        sGeschaeftszeichenEmpf = LineInput(iFile)
                        If sGeschaeftszeichenEmpf <> "" Then
                            txtGeschaeftszeichzenEmpfaenger.Text = sGeschaeftszeichenEmpf
                        End If
                    End If

                    If Not EOF(iFile) Then
                        sBuffer = LineInput(iFile)
                    Else
                        sBuffer = ""
                    End If

                Case "$Leistungsdatum$" 'Datum der Leistung
                    Dim sHilfdatum1 As String = ""
                    Dim sHilfdatum2 As String = ""
                    Dim Leistungsdatumvon As DateTime
                    Dim Leistungsdatumbis As DateTime
                    If Not EOF(iFile) Then
                        sHilfdatum1 = LineInput(iFile)
                    End If
                    If Not EOF(iFile) Then
                        sHilfdatum2 = LineInput(iFile)
                    End If

                    ' A closing "$" after the dates is optional. If it is present it is skipped;
                    ' otherwise the line read is already the next tag.
                    If Not EOF(iFile) Then
                        Dim line As String = LineInput(iFile)
                        If line = "$" Then
                            If Not EOF(iFile) Then
                                sBuffer = LineInput(iFile)
                            Else
                                sBuffer = ""
                            End If
                        Else
                            sBuffer = line
                        End If
                    Else
                        sBuffer = ""
                    End If

                    ' Dates are parsed with the current culture. A value that cannot be parsed
                    ' leaves the picker and the stored field as they were.
                    If DateTime.TryParse(sHilfdatum1, Leistungsdatumvon) Then
                        If dtpLeistungsdatumVon IsNot Nothing Then
                            dtpLeistungsdatumVon.Value = Leistungsdatumvon
                        End If
                        dtLeistungsdatumVon = Leistungsdatumvon
                    End If

                    If DateTime.TryParse(sHilfdatum2, Leistungsdatumbis) Then
                        If dtpLeistungsdatumBis IsNot Nothing Then
                            dtpLeistungsdatumBis.Value = Leistungsdatumbis
                        End If
                        dtLeistungsdatumBis = Leistungsdatumbis
                    End If
                    ' The period checkbox is set only when the end date is later than the start
                    ' date. For example, 01.03. to 15.03. checks it, while equal dates do not.
                    If dtLeistungsdatumBis > dtLeistungsdatumVon Then _
                        chkLeistungszeitraum.Checked = True

                Case "$Faelligkeit$" 'Fälligkeitsdatum
                    Dim sHilfdatum1 As String = ""
                    Dim Faelligkeit As DateTime
                    If Not EOF(iFile) Then
                        sHilfdatum1 = LineInput(iFile)
                    End If

                    If Not EOF(iFile) Then
                        Dim line As String = LineInput(iFile)
                        If line = "$" Then
                            If Not EOF(iFile) Then
                                sBuffer = LineInput(iFile)
                            Else
                                sBuffer = ""
                            End If
                        Else
                            sBuffer = line
                        End If
                    Else
                        sBuffer = ""
                    End If

                    If DateTime.TryParse(sHilfdatum1, Faelligkeit) Then
                        If dtpFaelligkeit IsNot Nothing Then
                            dtpFaelligkeit.Value = Faelligkeit
                        End If
                        dtFaelligkeit = Faelligkeit
                    End If

                Case Else
                    Exit Do
            End Select
        Loop

        ' Text that is not a tag when the loop ends is taken as the salutation. A `$Briefanrede$`
        ' tag left here has its value read from the next line.
        If Not String.IsNullOrEmpty(sBuffer) AndAlso Not sBuffer.StartsWith("$") Then
            txtBriefanrede.Text = sBuffer
            Briefanrede = sBuffer
        ElseIf sBuffer = "$Briefanrede$" Then
            If Not EOF(iFile) Then
                'Zeile mit Briefanrede einlesen:
                Dim sNextLine As String = LineInput(iFile)
                txtBriefanrede.Text = sNextLine
                Briefanrede = sNextLine
            End If
        End If
        ' The checkbox is set while `bolEmpfaengerIntern` is True. The nullable value is then
        ' reset so that it does not carry over into the next load.
        If bolBriefanredeManuellDatei.HasValue Then
            bolEmpfaengerIntern = True
            chkBriefanredeAnpassen.Checked = bolBriefanredeManuellDatei.Value
            bolEmpfaengerIntern = False
            bolBriefanredeManuellDatei = Nothing
        End If
        Empfaenger_aktualisieren()

        ' When the loop did not stop on a tag, one separator line still sits before the invoice
        ' type and is skipped here.
        If String.IsNullOrEmpty(sBuffer) OrElse Not sBuffer.StartsWith("$") Then
            'In diesem Fall muss die Leerzeile noch eingelesen werden.
            If Not EOF(iFile) Then LineInput(iFile)
        End If

        Dim sNextLine1 As String = ""

        'Nun Rechnungstyp auslesen
        If Not EOF(iFile) Then
            sNextLine1 = LineInput(iFile)
        End If
        ' The trimmed type line selects an option button. A value matching no case leaves the
        ' current selection as it is.
        sBuffer = sNextLine1.Trim
        Select Case sBuffer
            Case "Rechnung"
                optRechnung.Checked = True
            Case 11 '11 RVG:
                opt11RVG.Checked = True
            Case 55
                opt55RVG.Checked = True 'Antrag auf gerichtliche Festsetzung
            Case "55Vorschuss" 'Auftragsbestätigung, Stundungs- und Ratenzahlungsantrag:
                'opt55RVGVorschuss (Stundungsantrag, Ratenzahlungsantrag und Schreiben zur Auftragsbestätigung, Vorschussrechnung: Mandantenkorrespondenz, kein gerichtlicher Antrag)
                'opt55RVGPKHVorschuss (Für PKH-Vorschussrechnung - auch Mandantenkorrespondenz)
                opt55RVGVorschuss.Checked = True
            Case "55PKH"
                opt55RVGPKH.Checked = True
            Case "55PKHVorschuss"
                opt55RVGPKHVorschuss.Checked = True
            Case "464b"
                opt464bStPO.Checked = True

            Case "104ZPO"
                opt104ZPO.Checked = True
            Case "106ZPO"
                opt106ZPO.Checked = True
            Case "126ZPO"
                opt126ZPO.Checked = True

            Case "VorschussMandant"
                optVorschussrechnung.Checked = True
        End Select

        ' Reads the matters using the version list found earlier and returns the first line after
        ' them, which decides whether trailing blocks follow.
        Dim sNextLine2 As String = Angelegenheiten_lesen(iFile, Versionen)

        'Die Musterwerte und den Antrag auf Feststellung nur auslesen, wenn sie in der Datei enthalten sind:
        'Strafsachen: PKH-/PV-Antrag, Umsatzsteuer
        objPKHAntrag = New clsPKHAntrag
        objPVAntrag = New clsPVAntrag
        ' Trailing blocks may come in any order. Each one's lines run up to a lone "$", and after
        ' each block the next line decides whether the loop continues.
        Do While sNextLine2 = "$PKHAntrag$" OrElse sNextLine2 = "$PVAntrag$" OrElse sNextLine2 = "$Musterwerte$" OrElse sNextLine2 = "$Umsatzsteuer$"
            Dim lstAngelegenheitenzeilen As New List(Of String)
            Do Until EOF(iFile)
                Dim sZeile As String = LineInput(iFile)
                If sZeile = "$" Then Exit Do
                Call lstAngelegenheitenzeilen.Add(sZeile)
            Loop
            If sNextLine2 <> "$Umsatzsteuer$" Then
                If sNextLine2 = "$Musterwerte$" Then
                    ' Sample values are read only when the path contains "lsv"; the PKH/PV
                    ' applications only when it does not. Numbers use the invariant culture:
                    ' "1500.5;300" gives `dblMusterHaupt` 1500.5 and `dblMusterMehr` 300. A value
                    ' that cannot be parsed becomes 0.
                    If InStr(1, sFile, "lsv") > 0 AndAlso lstAngelegenheitenzeilen.Count > 0 Then
                        Dim intZwischenwerte() As String = lstAngelegenheitenzeilen.Item(0).Split(";"c)
                        Dim myCI = CultureInfo.InvariantCulture
                        Double.TryParse(intZwischenwerte(0), NumberStyles.Float, myCI, dblMusterHaupt)
                        If intZwischenwerte.Length > 1 Then _
                            Double.TryParse(intZwischenwerte(1), NumberStyles.Float, myCI, dblMusterMehr)
                    End If
                ElseIf InStr(1, sFile, "lsv") = 0 Then
                    If sNextLine2 = "$PKHAntrag$" Then
                        objPKHAntrag = clsPKHAntrag.Aus_Zeilen(lstAngelegenheitenzeilen)
                    Else
                        objPVAntrag = clsPVAntrag.Aus_Zeilen(lstAngelegenheitenzeilen)
                    End If
                End If
            End If

            sNextLine2 = If(EOF(iFile), "", LineInput(iFile))
        Loop

        ' Display, recalculation and hint updates run only after every field has been read. This
        ' way they work from the complete loaded state.
        PKH_Karte_darstellen()

        Neu_Rechnen()
        FileClose(iFile)

        Knoten_erste_Gebuehr_markieren(False)
        Hinweise_zuruecksetzen()
        Hinweise_aktualisieren()

        Einsteiger_aktualisieren()

        'Für 'Zuletzt verwendete Dateien' (Menu unter der Schaltfläche Laden/Startmenü):
        Call Aktuelle_Datei_merken(sFile)


Exit Sub


Err_Handler:
        ' The message shows the runtime error's description and number, then the method exits.
        ' Fields filled before the error keep their new values.
        MsgBox("Beim Versuch die Datei zu öffnen ist ein Fehler aufgetreten." & vbNewLine & "Die Datei ist wahrscheinlich korrupt." & vbNewLine & Err.Description & " / " & Err.Number, MsgBoxStyle.Critical, "QuanoBex RVG premium: Datei korrupt")
        Exit Sub

    End Sub


End Class
