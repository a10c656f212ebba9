Imports System.IO
Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' De RVG-Rechnung als lsv-Musterdatei speichern 
    ''' </summary>
    ''' <param name="intDateinummer"></param>
    Private Sub Angelegenheit_schreiben(ByVal intDateinummer As Short)

        Dim intZeile As Short

        '    Anrechnungszeilen dimensionieren
        Dim lstAnrechnungen As New List(Of String)

        ' 1.2 Gebühren
        If dblVerguetungsvereinbarungSumme = 0 Then
            ' The fee section is written only when the agreed sum is 0, and the agreement section
            ' only when it is positive, so a file holds at most one of them. Credit lines are
            ' gathered only in this branch, so a file with an agreement never gets an
            ' $Anrechnungen$ section.
            PrintLine(intDateinummer, "$Gebühren$")

            ' Anzahl der Gebührenzeilen ohne Anrechnungszeilen
            Dim intAnzahl As Integer = 0
            ' This must use the same Ist_Anrechnungszeile test as the write loop below, because
            ' the count written here states how many four-line fee rows follow the marker.
            For intZeile = 0 To intGebuehrenAnzahl - 1
                If Not Ist_Anrechnungszeile(intZeile) Then
                    intAnzahl += 1
                End If
            Next
            PrintLine(intDateinummer, intAnzahl)

            ' Setzen der Zielsteuerelemente: Text = Gebühr, Wert = Wert
            Dim intZiel As Integer = 0
            ' intZiel counts only the rows actually written, so the control names optGebuehrN and
            ' txtBetragN run without gaps even when credit rows sit in between. The credit lines
            ' refer to intZiel, not to the source row intZeile. Example: rows 0 fee, 1 credit, 2
            ' fee give optGebuehr0 and optGebuehr1.
            For intZeile = 0 To intGebuehrenAnzahl - 1
                If Not Ist_Anrechnungszeile(intZeile) Then
                    PrintLine(intDateinummer, "optGebuehr" & CStr(intZiel))
                    PrintLine(intDateinummer, PosText(intZeile))
                    PrintLine(intDateinummer, "txtBetrag" & CStr(intZiel))
                    PrintLine(intDateinummer, PosBetrag(intZeile))

                    ' Anrechnungen der Gebühr auslesen
                    Dim coAnrechnungen As List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)) = Anrechnungen_der_Zeile(intZeile)
                    If coAnrechnungen IsNot Nothing Then
                        ' Ergebnis als string in Zeilenliste aufnehmen
                        For Each item As Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis) In coAnrechnungen
                            lstAnrechnungen.Add(Anrechnung_als_Zeile(intZiel, item.Item1, item.Item2))
                        Next
                    End If

                    intZiel += 1
                End If
            Next
        End If

        ' 1.2.1 Vergütungsvereinbarungen
        If dblVerguetungsvereinbarungSumme > 0 Then
            PrintLine(intDateinummer, "$Vergütungsvereinbarung$")

            ' 1.2.1.0 - Vereinbarungsart & Bezeichnung
            If optGebuehrenvereinbarung_34.Checked OrElse txtVereinbarung_Bezeichnung.Text.Trim <> "" Then

                PrintLine(intDateinummer, "$Vereinbarungsart$")
                ' The line is only reached when §34 is checked or a description exists, so "3a|"
                ' always carries a description. Example: §34 checked and " Beratung " gives
                ' "34|Beratung".
                Dim strZeile As String = If(optGebuehrenvereinbarung_34.Checked, "34", "3a") & "|"
                strZeile &= txtVereinbarung_Bezeichnung.Text.Trim
                PrintLine(intDateinummer, strZeile)
            End If

            ' 1.2.1.1 Zeitverguetung
            If dblVerguetungsvereinbarungZeit > 0 Then
                PrintLine(intDateinummer, "$Zeithonorar2$")
                With lvZeitverguetung
                    Dim intZeile1 As Short
                    If .Items.Count > 0 Then
                        ' The time rows follow their marker without a count line, unlike the fee
                        ' rows.
                        For intZeile1 = 0 To .Items.Count - 1
                            PrintLine(intDateinummer, .Items(intZeile1).Text)
                            PrintLine(intDateinummer, String.Format(.Items(intZeile1).SubItems(1).Text, "hh:mm"))
                            PrintLine(intDateinummer, String.Format(.Items(intZeile1).SubItems(2).Text, "#,##0.00"))
                            PrintLine(intDateinummer, .Items(intZeile1).SubItems(3).Text)
                            ' The fifth column is optional. An empty line is written when it is
                            ' missing, so every time row still takes exactly five lines.
                            PrintLine(intDateinummer, If(.Items(intZeile1).SubItems.Count > 4, .Items(intZeile1).SubItems(4).Text, ""))
                        Next
                    End If
                End With
            End If

            ' 1.2.1.2 Pauschalverguetung
            If dblVerguetungsvereinbarungPauschal > 0 Then
                PrintLine(intDateinummer, "$Pauschalhonorar$")
                PrintLine(intDateinummer, txtPauschalverguetung_Erlaeuterung.Text)
                ' CDbl converts with the current culture and raises an exception for empty or
                ' non-numeric text, which leaves this method. In German culture 1500 is written as
                ' "1.500,00".
                PrintLine(intDateinummer, Format(CDbl(txtPauschalverguetung_Betrag.Text), "#,##0.00"))
            End If
        End If

        ' All sections are written in a fixed order; moving a block changes the file layout.
        VereinbarteAuslagen_schreiben(intDateinummer)

        ' 1.4.1 Sonstige Auslagen
        PrintLine(intDateinummer, "$Auslagensteuerpflichtig$")
        PrintLine(intDateinummer, "$7000_1a$")
        PrintLine(intDateinummer, txt7000_1a.Text)

        PrintLine(intDateinummer, "$7000_1a_farbig$")
        PrintLine(intDateinummer, txt7000_1a_farbig.Text)

        PrintLine(intDateinummer, "$7000_1b$")
        PrintLine(intDateinummer, txt7000_1b.Text)

        PrintLine(intDateinummer, "$7000_1b_farbig$")
        PrintLine(intDateinummer, txt7000_1b_farbig.Text)

        PrintLine(intDateinummer, "$7000_1c$")
        PrintLine(intDateinummer, txt7000_1c.Text)

        PrintLine(intDateinummer, "$7000_1c_farbig$")
        PrintLine(intDateinummer, txt7000_1c_farbig.Text)

        PrintLine(intDateinummer, "$7000_1d$")
        PrintLine(intDateinummer, txt7000_1d.Text)

        PrintLine(intDateinummer, "$7000_1d_farbig$")
        PrintLine(intDateinummer, txt7000_1d_farbig.Text)

        PrintLine(intDateinummer, "$7000_2$")
        PrintLine(intDateinummer, txt7000_2.Text)

        PrintLine(intDateinummer, "$7000_2_Arbeitsgang$")
        PrintLine(intDateinummer, txt7000_2_Arbeitsgang.Text)

        PrintLine(intDateinummer, "$7001_Post$")
        ' The order is fixed: the 7001 option, the 7002 option, then the amount.
        PrintLine(intDateinummer, rb7001.Checked)
        PrintLine(intDateinummer, rb7002.Checked)
        PrintLine(intDateinummer, txt7001.Text)

        ' This block takes four lines, with the investigation-stage checkbox first.
        PrintLine(intDateinummer, "$7001_E_Post$")
        PrintLine(intDateinummer, chk7001_2_Ermittlungsverfahren.Checked)
        PrintLine(intDateinummer, rb7001_E.Checked)
        PrintLine(intDateinummer, rb7002_E.Checked)
        PrintLine(intDateinummer, txt7001_E.Text)

        PrintLine(intDateinummer, "$KmFahrtkostenRA$")
        PrintLine(intDateinummer, txt7003_km.Text)
        PrintLine(intDateinummer, "$AndereVerkehrsmittel$")
        PrintLine(intDateinummer, txt7004_Betrag.Text)

        PrintLine(intDateinummer, "$Abwesenheitsgelder$")
        With lvReisekosten
            If .Items.Count > 0 Then
                ' Each travel row takes four lines, and no count is written.
                For intZeile = 0 To .Items.Count - 1
                    PrintLine(intDateinummer, .Items(intZeile).Text)
                    PrintLine(intDateinummer, .Items(intZeile).SubItems(1).Text)
                    PrintLine(intDateinummer, String.Format(.Items(intZeile).SubItems(2).Text, "#,##0.00"))
                    PrintLine(intDateinummer, String.Format(.Items(intZeile).SubItems(3).Text, "#,##0.00"))
                Next
            End If

        End With
        PrintLine(intDateinummer, "$SonstigeReisekosten$")
        PrintLine(intDateinummer, txt7006_Betrag.Text)

        PrintLine(intDateinummer, "$Haftpflichtversicherungsbeiträge$")
        PrintLine(intDateinummer, txt7007_Betrag.Text)

        PrintLine(intDateinummer, "$Begründungen$")
        PrintLine(intDateinummer, strBegruendungSonstiges)

        PrintLine(intDateinummer, "$AuslagenSteuerpflichtig$")
        PrintLine(intDateinummer, txtSonstigeAuslagen_Steuerpflichtig_Betrag.Text)

        PrintLine(intDateinummer, "$AuslagenNichtSteuerpflichtig_Betrag$")
        PrintLine(intDateinummer, txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Text)

        PrintLine(intDateinummer, "$AuslagenSteuerpflichtigBegruendung$")
        PrintLine(intDateinummer, txtSonstigeAuslagenSteuerpflichtigBegruendung.Text)

        PrintLine(intDateinummer, "$AuslagenNichtSteuerpflichtigBegruendung$")
        PrintLine(intDateinummer, txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.Text)

        ' "Vorschüsse"
        PrintLine(intDateinummer, "$Vorschüsse$")
        If lvVorschuss.Items.Count > 0 Then
            With lvVorschuss
                For intZeile = 0 To .Items.Count - 1
                    ' Each advance takes two lines: the file form from Vorschuss_von, then the
                    ' text of the second column.
                    PrintLine(intDateinummer, Vorschuss_von(.Items(intZeile)).Dateizeile)
                    PrintLine(intDateinummer, .Items(intZeile).SubItems(1).Text)
                Next
            End With
        End If

        PrintLine(intDateinummer, "$Begründung$")
        PrintLine(intDateinummer, strBegruendung)

        PrintLine(intDateinummer, "$intPauschale_Ermittlungsverfahren$")
        PrintLine(intDateinummer, intPauschale_Ermittlungsverfahren)

        PrintLine(intDateinummer, "$intPauschale_Hauptverfahren$")
        PrintLine(intDateinummer, intPauschale_Hauptverfahren)

        PrintLine(intDateinummer, "$GemeinsamerWert$")
        ' Uses "0.00" without a thousands separator, unlike the flat fee, so 1234.5 becomes
        ' "1234.50" with the current culture's decimal mark.
        PrintLine(intDateinummer, Format(dblGemeinsamerWert, "0.00"))

        ' The credit section comes last and is left out when it is empty. Its count line comes
        ' before the entries, which were collected during the fee loop.
        If lstAnrechnungen.Count > 0 Then
            PrintLine(intDateinummer, "$Anrechnungen$")
            PrintLine(intDateinummer, lstAnrechnungen.Count)
            For Each item As String In lstAnrechnungen
                PrintLine(intDateinummer, item)
            Next
        End If
    End Sub



    ''' <summary>
    ''' Speichern der als Vorlage verwendeten Rechnung
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Muster_speichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMusterSpeichern.Click
        Dim strMuster As String
        Dim Ordner As String
        Dim datmusterdatei As New SaveFileDialog()
        Dim objGrundeinstellungen As New clsGrundeinstellungen ' creates new instance of Class

        ' Beim ersten Zugriff wird der Datei-Ordner angelegt, falls er noch nicht existiert:
        Ordner = strStrafkostenRechnungsPfad & "Musterrechnungen"
        ' If creation fails, only a message is shown and the dialog still opens. CheckPathExists
        ' then rejects a path whose folder does not exist.
        If Not Directory.Exists(Ordner) Then
            Try
                Directory.CreateDirectory(Ordner)
            Catch ex As Exception
                ' Der Ordner QuanoBex RVG premium\Musterrechnungen konnte nicht angelegt werden. Läuft QuanoBex RVG premium als Standardnutzer?
                MsgBox("Der Ordner '" & Ordner & "' existiert nicht. Bitte legen Sie diesen an.", MsgBoxStyle.Information, "QuanoBex RVG premium: Ordner ist nicht angelegt.")
            End Try
        End If

        With datmusterdatei
            .Title = "QuanoBex RVG premium: Musterrechnung speichern"
            .Filter = "QuanoBex RVG premium-Musterrechnung (*.lsv)|*.lsv"
            .OverwritePrompt = True
            .CheckPathExists = True
            ' Den zuletzt verwendeten Dateipfad oder der als Musterrechnung ausgewählten Datei vorbelegen
            .InitialDirectory = If(strMusterOrdnerZuletzt <> "" AndAlso Directory.Exists(strMusterOrdnerZuletzt), strMusterOrdnerZuletzt, Ordner)
            .ShowDialog()

            ' Cancelling leaves FileName empty, so nothing is saved.
            If Len(.FileName) = 0 Then Exit Sub
            strMuster = .FileName
        End With

        ' Falls die Dateien überschrieben werden sollen, gleich die neue Dateierstellung starten:
        bolMusterSpeichern = True
        ' The flag marks this call of Rechnung_speichern as a template save. Finally clears it
        ' even when saving throws, so later saves are not treated as template saves.
        Try
            Rechnung_speichern(strMuster)
        Finally
            bolMusterSpeichern = False
        End Try
    End Sub

    ''' <summary>
    ''' Ausschneidefunktion für Eigene Bezeichnung
    ''' Formular an die globale Ausschneidefunktion weiterleiten 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Text_ausschneiden(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim strOriginaltext As String
        Dim intEinfuegepos As Integer
        Dim intEinfuegelaenge As Integer

        ' Any runtime error, such as a focused control that is not a TextBox, skips the failing
        ' statement and the method carries on; such a control keeps its text.
        On Error Resume Next

        ' Zwischenablage initialisieren
        My.Computer.Clipboard.Clear()

        ' Only text boxes reached through SplitContainerMain are handled; with focus elsewhere
        ' only the clipboard has been cleared.
        If Me.ActiveControl.Name = "SplitContainerMain" Then
            If SplitContainerMain.ActiveControl.Name = "SplitContainerBerechnung" Then
                ' The selection goes to the clipboard before it is removed from the text.
                Clipboard.SetDataObject(CType(SplitContainerBerechnung.ActiveControl, TextBox).SelectedText)
                strOriginaltext = CType(SplitContainerBerechnung.ActiveControl, TextBox).Text
                intEinfuegepos = CType(SplitContainerBerechnung.ActiveControl, TextBox).SelectionStart
                intEinfuegelaenge = CType(SplitContainerBerechnung.ActiveControl, TextBox).SelectionLength
                ' Den vorhandenen Text in SplitContainerBerechnung.ActiveControl löschen
                strOriginaltext = strOriginaltext.Remove(intEinfuegepos, intEinfuegelaenge)
                CType(SplitContainerBerechnung.ActiveControl, TextBox).Text = strOriginaltext
            Else
                Clipboard.SetDataObject(CType(SplitContainerMain.ActiveControl, TextBox).SelectedText)
                strOriginaltext = CType(SplitContainerMain.ActiveControl, TextBox).Text
                intEinfuegepos = CType(SplitContainerMain.ActiveControl, TextBox).SelectionStart
                intEinfuegelaenge = CType(SplitContainerMain.ActiveControl, TextBox).SelectionLength
                ' Den vorhandenen Text in SplitContainerMain.ActiveControl löschen
                strOriginaltext = strOriginaltext.Remove(intEinfuegepos, intEinfuegelaenge)
                CType(SplitContainerMain.ActiveControl, TextBox).Text = strOriginaltext
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sub Kopierenfunktion für GetönteGruppenbox
    ''' Kopiert in das versteckte Windows-Element txtCopy
    ''' 
    ''' Formular an die globale Kopierfunktion weiterleiten 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Text_kopieren(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Copying is allowed only from three fields. Any other focus inside SplitContainerMain
        ' shows the notice, and focus outside it does nothing.
        If Me.ActiveControl.Name = "SplitContainerMain" Then
            Select Case SplitContainerMain.ActiveControl.Name
                Case "SplitContainerBerechnung"
                    If SplitContainerBerechnung.ActiveControl.Name = "txtBegruendungAuslagen" Then
                        Clipboard.SetDataObject(txtBegruendungAuslagen.SelectedText)
                        Exit Sub
                    End If
                Case "txtAdresse", "txtGeschaeftszeichen"
                    Clipboard.SetDataObject(CType(SplitContainerMain.ActiveControl, TextBox).SelectedText)
                    Exit Sub
            End Select
            MsgBox("Die Kopierfunktion steht nur in den Feldern zur Verfügung, die einen sinnvoll kopierfähigen Text enthalten können," & "wie den Adress- und Begründungsfeldern.", MsgBoxStyle.Information, "QuanoBex RVG premium:Kopierfunktion")
        End If
    End Sub

    ''' <summary>Einfügefunktion
    ''' Durch die Einfügeoperation ersetzt die 
    ''' Zwischenablage die markierte Textstelle des
    ''' Steuerelements mit folgenden Funktionen ein.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Text_einfuegen(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'First, create an instance of the IDataObject interface.
        Dim clpObj As IDataObject = Clipboard.GetDataObject()

        ' überprüfen, ob ein Klemmbrettelement in einem anzeigbaren Text-Format enthalten ist
        ' Die Prozedur wird dann beendet, wenn die Zwischenablage kein Text aufnehmen kann
        ' Der User bekommt keinen Hinwies warum keien Einfügung erfolgt
        ' Mono returns Nothing for an empty clipboard, Windows an empty data object.
        If clpObj Is Nothing OrElse Not clpObj.GetDataPresent(DataFormats.Text) Then Exit Sub
        ' Assigning SelectedText replaces the selection, or inserts at the caret when nothing is
        ' selected. A focused control that is not a TextBox is left as it is.
        If Me.ActiveControl.Name = "SplitContainerMain" Then
            If SplitContainerMain.ActiveControl.Name = "SplitContainerBerechnung" Then
                If TypeOf SplitContainerBerechnung.ActiveControl Is TextBox Then CType(SplitContainerBerechnung.ActiveControl, TextBox).SelectedText = CStr(clpObj.GetData(DataFormats.Text))
            Else
                If TypeOf SplitContainerMain.ActiveControl Is TextBox Then CType(SplitContainerMain.ActiveControl, TextBox).SelectedText = CStr(clpObj.GetData(DataFormats.Text))
            End If
        End If
    End Sub

    Private Sub ToolStripMenuItemStandardbriefkopf_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemStandardbriefkopf.Click
        ' Aufruf vor erster Word-Nutzung
        If Not Textverarbeitung_verfuegbar() Then Exit Sub

        ' Sofortausdruck eines Standard-Briefkopfes mit einem Antrag auf Beiordnung Pflichtverteidiger (§ 141 StPO)
        ' Funktionsvorbereitungen: Check der Eingabevoraussetzungen
        If bolPKH Then
            ' PKH is checked before Pflichtverteidiger, so with both set only the PKH application
            ' is created, and only after Abschnitte_bestaetigen confirms.
            If Abschnitte_bestaetigen() Then
                PKH_Antrag_erstellen(opt55RVGPKHVorschuss.Checked)
            End If
            Exit Sub
        End If

        ' Sofortausdruck eines Standard-Briefkopfes mit einem Antrag auf einen Vergütungsvorschuss nach §§ 47, 55 RVG
        'Prüfen auf Pflichtverteidigung, da ToolStripMenuItem für PKH und PV jeweils "strafrechtlocke" Funktion haben
        If bolPflichtverteidiger Then
            ' This path runs without the Abschnitte_bestaetigen check.
            PV_Antrag_erstellen(opt55RVGVorschuss.Checked)
            Exit Sub
        End If

        ' With both flags false the invoice goes into a new document, not into a preview or an
        ' open document.
        bolVorschau = False
        bolCursor = False
        Rechnung_erstellen()

        If Not bolAbbruch Then
            ' Prüfen ob Word gestartet oder blanko-Dokument einzufügen ist (bolCursor = True/False)
            If strAuswahlTextverarbeitung = "word" Then
                Wordaufruf()
            Else
                OpenOfficeAufruf()
            End If
            ' Bei Abbruch der Version mit geöffnetem Office-Dokument das Formular starten
            If bolAbbruch Then
                ' The word-processor call can set bolAbbruch itself; the form is restored in that
                ' case.
                WindowState = FormWindowState.Normal
            End If
        ElseIf bolAbbruch Then
            ' Abbruch der Erzeugung, Formular starten
            bolAbbruch = False
            WindowState = FormWindowState.Normal
            Exit Sub
        End If
        ' Reset so that a cancellation does not carry over to the next command.
        bolAbbruch = False
    End Sub

    Private Sub ToolStripMenuItemInOffenesDokumentEinfuegen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemInOffenesDokumentEinfuegen.Click
        ' Set before the availability check and cleared again when no word processor is available.
        bolCursor = True
        bolVorschau = False
        If Not Textverarbeitung_verfuegbar() Then
            bolCursor = False
            Exit Sub
        End If

        ' Prüfen, ob word bereits gestartet ist oder blanko-Dokument einzufügen ist
        If word_gestartet_pruefen() Then
            ' When word_gestartet_pruefen returns True, no invoice is created.
            Exit Sub
        End If

        Rechnung_erstellen()

        If Not bolAbbruch Then
            ' Prüfen ob Word gestartet oder blanko-Dokument einzufügen ist (bolCursor = True/False)
            If strAuswahlTextverarbeitung = "word" Then
                Wordaufruf()
            Else
                OpenOfficeAufruf()
            End If
            ' Bei Abbruch der Version mit geöffnetem Office-Dokument das Formular starten
            If bolAbbruch Then
                WindowState = FormWindowState.Normal
            End If
        ElseIf bolAbbruch Then
            ' Abbruch der Erzeugung, Formular starten
            bolAbbruch = False
            WindowState = FormWindowState.Normal
            Exit Sub
        End If

        bolAbbruch = False
        bolCursor = False
    End Sub

    Private Sub ToolStripMenuItemVorschau_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemVorschau.Click
        bolCursor = False
        ' This is a preview only; no word-processor call follows Rechnung_erstellen here.
        bolVorschau = True
        Rechnung_erstellen()

        If bolAbbruch Then
            bolAbbruch = False
            ' Abbruch der Erzeugung, Formular starten
            WindowState = FormWindowState.Normal
            Exit Sub
        End If

        bolAbbruch = False
        ' Cleared so that later commands do not run in preview mode.
        bolVorschau = False
    End Sub

    Private Sub ToolStripButtonAdressherkunft_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAdressherkunft.Click
        Adressbuch_auswaehlen()
    End Sub

    Private Sub ToolStripButtonTextbausteinverwaltung_Click(sender As Object, e As EventArgs) Handles ToolStripButtonTextbausteinverwaltung.Click
        frmTextbausteinverwaltung.ShowDialog()
    End Sub

End Class
