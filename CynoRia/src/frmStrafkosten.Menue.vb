' Menu and toolbar handlers for the form: they open the letterhead template in the chosen word
' processor, pick the template, switch the RVG version and the VAT option, and open dialogs and
' the help file. Many menu items have no logic of their own; they forward to a toolbar handler or
' call PerformClick on another item, so each action has one implementation reached from several
' places. Template editing reads modVariablen.strAuswahlTextverarbeitung and
' modVariablen.strVorlage, and the template combo box sets the latter. Switching the RVG version
' clears the active matter's fees and counters before the new version is activated and the total
' is recalculated. Nested classes at the end hold the per-tab and per-row state used by the rest
' of the form.
Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    Private Sub tsBriefkopfBearbeiten_Click(sender As System.Object, e As System.EventArgs) Handles tsBriefkopfBearbeiten.Click
        Try
            ' The cursor is reset on every exit path: at the normal end, before the early Exit Sub
            ' when the template is missing, and in the Catch block.
            Me.Cursor = Cursors.AppStarting

            Dim objStarter As Object
            ' Only "word" and "oo" do anything; any other value falls through to Case Else and
            ' just restores the cursor.
            Select Case modVariablen.strAuswahlTextverarbeitung
                Case "word"
                    If modVariablen.WordApp Is Nothing Then modVariablen.WordApp = CreateObject("Word.Application")
                    Err.Clear()
                    ' The template path is the folder plus a backslash plus the selected file
                    ' name, so strVorlage must be a bare file name, not a path.
                    modVariablen.WordApp.Documents.Open(modVariablen.strStrafkostenVorlagenPfad & "\" & modVariablen.strVorlage)
                    With modVariablen.WordApp
                        .Visible = True
                        .WindowState = 1
                        .ActiveWindow.ActivePane.View.Zoom.PageFit = 0
                        .ActiveWindow.WindowState = 1
                    End With
                    modWordstarten.Word_auf_Programmbildschirm(modVariablen.WordApp)
                    modVariablen.WordApp = Nothing
                Case "oo"
                    Dim objServiceManager As Object
                    Dim objPropertyValue(0) As Object, strDateiURL As String
                    strDateiURL = ""
                    objServiceManager = CreateObject("com.sun.star.ServiceManager")
                    objStarter = objServiceManager.createInstance("com.sun.star.frame.Desktop")
                    objPropertyValue(0) = MakePropertyValue("AsTemplate", False)
                    objPropertyValue(0).Value = False
                    ' Dir returns an empty string when the file does not exist, which leads to the
                    ' message and an early exit without opening anything.
                    If Dir(strStrafkostenVorlagenPfad & "\" & modVariablen.strVorlage) <> "" Then
                        strDateiURL = "file:///" & strStrafkostenVorlagenPfad & "\" & modVariablen.strVorlage
                    Else
                        MsgBox("In dem Ordner 'bdVorlagen' findet sich keine geeignete Vorlage. " & vbCrLf &
                               "Diese müsste 'Rechnungsvorlage.ott' heißen." & vbCrLf &
                               "Bitte kopieren Sie die Dateien wieder dort hin oder installieren Sie das Programm erneut.", vbInformation, "QuanoBex RVG premium: LibreOffice-Rechnungsvorlage fehlt")
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                    ' Die URL der Vorlage anpassen
                    strDateiURL = Replace(strDateiURL, "\", "/")

                    ' The "_blank" target opens a new frame. With AsTemplate set to False, the
                    ' template file itself opens for editing instead of a new untitled document
                    ' based on it.
                    objStarter.loadComponentFromURL(strDateiURL, "_blank", 0, objPropertyValue)

                Case Else
            End Select

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            ' Any failure while starting the COM servers or opening the file is passed to
            ' Log2SysTemp. The user gets no message box from this handler.
            Call clsErrorReport.Log2SysTemp(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a UNO PropertyValue struct through the COM bridge of a newly created service manager.
    ''' It returns Nothing on failure, so a caller that dereferences the result then throws into its
    ''' own handler.
    ''' </summary>
    Public Function MakePropertyValue(ByVal cName As String, ByVal uValue As String) As Object
        Dim objPropertyValue, objServiceManager As Object
        Try
            objServiceManager = CreateObject("com.sun.star.ServiceManager")
            objPropertyValue = objServiceManager.Bridge_GetStruct("com.sun.star.beans.PropertyValue")
            objPropertyValue.Name = cName
            objPropertyValue.Value = uValue
            Return objPropertyValue
        Catch ex As Exception
            Call clsErrorReport.Log2SysTemp(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up the type by name through the reflection object passed in. CreateObject then fills
    ''' aStruct by reference, and that filled value is the result.
    ''' </summary>
    Private Function createStruct(ByVal strTypeName As String, ByVal objCoreReflection1 As Object) As Object
        Dim objCoreReflection As Object = objCoreReflection1
        Dim oClassSize As Object
        oClassSize = objCoreReflection.forname(strTypeName)
        Dim aStruct As Object = Nothing
        oClassSize.CreateObject(aStruct)
        createStruct = aStruct
    End Function

    Private Sub ToolStripComboBoxVorlageAendern_Click(sender As Object, e As System.EventArgs) Handles ToolStripComboBoxVorlageAendern.Click
        loadVorlagen()
    End Sub

    Private Sub ToolStripComboBoxVorlageAendern_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBoxVorlageAendern.SelectedIndexChanged
        ' An empty combo text is ignored, so strVorlage keeps the previously chosen template
        ' instead of being cleared.
        If ToolStripComboBoxVorlageAendern.Text <> "" Then
            modVariablen.strVorlage = ToolStripComboBoxVorlageAendern.Text
        End If
    End Sub

    Private Sub ToolStripButtonRechnung_ButtonClick(sender As Object, e As EventArgs) Handles ToolStripButtonRechnung.ButtonClick
        ToolStripMenuItemStandardbriefkopf.PerformClick()
    End Sub

    Private Sub ToolStripButtonMandatsverwaltung_Click(sender As Object, e As EventArgs) Handles ToolStripButtonMandatsverwaltung.Click
        ' intMandatSync is forced to 1 only while the dialog is open. The Finally block restores
        ' the previous value even if ShowDialog throws.
        Dim intMandatBackup As Integer = intMandatSync
        intMandatSync = 1
        Try
            frmMandat_Rechnungsauswahl.ShowDialog()
        Finally
            intMandatSync = intMandatBackup
        End Try
    End Sub

    Private Sub ToolStripEinstellungen_Click(sender As Object, e As EventArgs) Handles ToolStripEinstellungen.Click
        frmEinstellungen.ShowDialog()
    End Sub

    Private Sub ToolStripButtonHilfe_Click(sender As Object, e As EventArgs) Handles ToolStripButtonHilfe.Click
        Try
            Me.Cursor = Cursors.AppStarting
            ' The system path is concatenated without a separator, so strStrafkostenSystem must
            ' already end with one.
            Dim strHilfeDatei As String = modVariablen.strStrafkostenSystem & "QuanoBex-RVGpremium.pdf"

            If System.IO.File.Exists(strHilfeDatei) Then
                Shell_oeffnen(strHilfeDatei)
            Else
                MsgBox("Hilfedatei wurde nicht am vorgesehenen Ort gefunden!", vbInformation, "QuanoBex RVG premium: Hilfedatei fehlt")
            End If
        Catch ex As Exception
            MsgBox("Die Hilfedatei konnte nicht geöffnet werden:" & vbNewLine & ex.Message, vbInformation, "QuanoBex RVG premium: Hilfedatei")
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub RVG_Haken_setzen()
        Dim mnu As ToolStripMenuItem
        For Each itm As ToolStripItem In ToolStripButtonRVG.DropDownItems
            mnu = TryCast(itm, ToolStripMenuItem)
            If mnu IsNot Nothing Then
                ' Tags are compared as strings with intRVG, so exactly the items whose Tag text
                ' equals the current version get a check mark. Entries that are not
                ' ToolStripMenuItem, such as separators, are skipped.
                mnu.Checked = (CStr(mnu.Tag) = CStr(intRVG))
            End If
        Next itm
    End Sub

    Private Sub ToolStripButtonRVG_DropDownOpening(sender As Object, e As EventArgs) Handles ToolStripButtonRVG.DropDownOpening
        RVG_Haken_setzen()
    End Sub

    Private Sub ToolStripMenuItemRVG_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemRVG2025.Click, ToolStripMenuItemRVG2021.Click, ToolStripMenuItemRVG2013.Click, ToolStripMenuItemRVG2004.Click
        ' All four version items share this handler. Each Tag must hold text that CInt can parse,
        ' or the conversion throws.
        RVG_Version_wechseln(CInt(CStr(DirectCast(sender, ToolStripMenuItem).Tag)))
    End Sub

    Public Sub RVG_Version_wechseln(intNeu As Integer)
        Dim strTeil As String

        ' Choosing the version already active does nothing, so re-clicking the checked item never
        ' clears fees.
        If intNeu <> intRVG Then
            ' Angelegenheiten_pruefen runs before intGebuehrenAnzahl is tested. For example, with
            ' 3 fees recorded the user must confirm, and answering No leaves everything unchanged;
            ' with 0 fees the reset runs with no prompt.
            Angelegenheiten_pruefen()
            If intGebuehrenAnzahl > 0 Then
                ' The matter's tab title is named only when more than one matter exists; with a
                ' single matter the sentence omits it.
                strTeil = If(lstAngelegenheiten.Count > 1, " der Angelegenheit """ & Reitertitel(intAktiveAngelegenheit) & """", "")
                If MsgBox("Die RVG-Version" & strTeil & " wird auf RVG " & CStr(intNeu) & " umgestellt." & vbNewLine &
                          "Die bereits erfassten Gebühren passen nicht zur neuen Version und werden entfernt." & vbNewLine &
                          "Auslagen, Vorschüsse und die Angaben zur Rechnung bleiben erhalten." & vbNewLine & vbNewLine &
                          "Fortfahren?",
                          vbQuestion + vbYesNo, "QuanoBex: RVG-Version") <> MsgBoxResult.Yes Then Exit Sub
            End If

            ' Die Gebühren der aktiven Angelegenheit entfernen.
            dgvGebuehren.Rows.Clear()
            intGebuehrenAnzahl = 0
            intGebuehrennummer = 0
            intGrundgebuehrenzaehler = 0
            strBegruendung = ""
            ' The counters and the shared value are reset before RVG_aktivieren runs, so the new
            ' version starts from an empty fee list.
            Gemeinsamer_Wert_setzen(0)

            ' Neue RVG-Version aktivieren
            RVG_aktivieren(intNeu)

            ' Reiter der aktiven Angelegenheit anpassen
            lstAngelegenheiten(intAktiveAngelegenheit).RVG = intRVG

            ' Gebührenliste ist leer, daher Position neu festlegen
            Call Position_anpassen(20)

            ' Endbetrag anpassen
            Neu_Rechnen()

            ' Zurücksetzen für die Funktion. Der Wert kann auf Grund der 
            ' Änderungen der UpdateEvents nämlich wieder anders stehen.
            bolGrundeinstellungen = objGrundeinstellungen.Konstanten_speichern
        End If
    End Sub

    Private Sub ToolStripButtonUSteuersatz_DropDownOpening(sender As Object, e As EventArgs) Handles ToolStripButtonUSteuersatz.DropDownOpening
        Dim mnu As ToolStripMenuItem
        For Each itm As ToolStripItem In ToolStripButtonUSteuersatz.DropDownItems
            mnu = TryCast(itm, ToolStripMenuItem)
            If mnu IsNot Nothing Then
                ' Same check-mark logic as RVG_Haken_setzen, but compared against the string
                ' UStWahl.
                mnu.Checked = (CStr(mnu.Tag) = UStWahl)
            End If
        Next itm
    End Sub

    Private Sub ToolStripMenuItemUSt_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemUSt19.Click, ToolStripMenuItemUSt16.Click, ToolStripMenuItemUStKlein.Click, ToolStripMenuItemUStAusland.Click
        Dim strUStWahlNeu As String = CStr(DirectCast(sender, ToolStripMenuItem).Tag)
        Dim bolUSt As Boolean

        ' Selecting the option already in force skips the recalculation and the advance check.
        If strUStWahlNeu <> UStWahl Then
            ' Neuen Wert speichern
            UStWahl = strUStWahlNeu

            ' Alle Gebühren neu berechnen
            Alle_neu_rechnen()

            ' Anzeige der USt anpassen
            USt_anzeigen()

            ' Hinweis zu bereits erfassten Vorschüssen.
            bolUSt = False
            ' Only advances of type Verguetung are checked. Their UStSatz is compared with
            ' dblUmsatzsteuersatz as it stands after the recalculation and display calls above.
            ' One mismatch is enough, and the message appears at most once however many advances
            ' differ.
            For Each vor In Vorschuesse()
                If vor.Art = Vorschussart.Verguetung AndAlso
                   vor.UStSatz <> CDec(dblUmsatzsteuersatz) Then
                    bolUSt = True
                End If
            Next vor
            If bolUSt Then
                MsgBox("Die erfassten Vorschüsse behalten ihren Umsatzsteuersatz." & vbNewLine &
                       "Bitte prüfen Sie, ob er noch zutrifft.",
                       vbInformation, "QuanoBex RVG premium: Umsatzsteuer")
            End If
        End If
    End Sub

    Private Sub ToolStripMenuItemUStEinstellungen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemUStEinstellungen.Click
        frmEinstellungen.ShowDialog()
    End Sub

    ''' <summary>
    ''' The handlers from here on forward to toolbar handlers or other items, so menu and toolbar
    ''' share one implementation. PerformClick raises the target item's Click event.
    ''' </summary>
    Private Sub ToolStripMenuItemNeu_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemNeu.Click
        ToolStripButtonNeu_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemOeffnen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemOeffnen.Click
        ToolStripButtonOeffnen_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemMusterrechnung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMusterrechnung.Click
        Muster_oeffnen_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemSpeichernRechnung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemSpeichernRechnung.Click
        ToolStripButtonSpeichern_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemSpeichernMusterrechnung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemSpeichernMusterrechnung.Click
        Muster_speichern_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemBeenden_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemBeenden.Click
        Me.Close()
    End Sub

    Private Sub ToolStripMenuItemAusschneiden_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAusschneiden.Click
        Text_ausschneiden(sender, e)
    End Sub

    Private Sub ToolStripMenuItemKopieren_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemKopieren.Click
        Text_kopieren(sender, e)
    End Sub

    Private Sub ToolStripMenuItemEinfügen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemEinfügen.Click
        Text_einfuegen(sender, e)
    End Sub

    Private Sub ToolStripMenuItemStandardbriefkopf_Menue_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemStandardbriefkopf_Menue.Click
        Me.ToolStripMenuItemStandardbriefkopf.PerformClick()
    End Sub

    Private Sub ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue.Click
        Me.ToolStripMenuItemInOffenesDokumentEinfuegen.PerformClick()
    End Sub

    Private Sub ToolStripMenuItemVorschau_Menue_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemVorschau_Menue.Click
        Me.ToolStripMenuItemVorschau.PerformClick()
    End Sub

    Private Sub ToolStripMenuItemMandatsverwaltung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMandatsverwaltung.Click
        ToolStripButtonMandatsverwaltung_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemAdressherkunft_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAdressherkunft.Click
        ToolStripButtonAdressherkunft_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItemTextbausteinverwaltung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemTextbausteinverwaltung.Click
        frmTextbausteinverwaltung.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemEinstellungen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemEinstellungen.Click
        frmEinstellungen.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemPfadeinstellungen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemPfadeinstellungen.Click
        frmPfadEinstellungen.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemVorlageBearbeiten_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemVorlageBearbeiten.Click
        tsBriefkopfBearbeiten.PerformClick()
    End Sub

    Private Sub ToolStripMenuItemVorlageAuswaehlen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemVorlageAuswaehlen.Click
        ' Focus is set before DroppedDown so the list opens on the combo box the user can then
        ' type into.
        ToolStripComboBoxVorlageAendern.Focus()
        ToolStripComboBoxVorlageAendern.DroppedDown = True
    End Sub

    Private Sub ToolStripMenuItemRVGVersionAuswaehlen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemRVGVersionAuswaehlen.Click
        ' The check marks are set here directly because this path can show the dropdown without
        ' the button's DropDownOpening handler being the trigger.
        RVG_Haken_setzen()
        ' When the toolbar button is not available, the dropdown opens at the mouse position
        ' instead of under the button.
        If ToolStripButtonRVG.Available Then
            ToolStripButtonRVG.ShowDropDown()
        Else
            ToolStripButtonRVG.DropDown.Show(System.Windows.Forms.Cursor.Position)
        End If
    End Sub

    Private Sub ToolStripMenuItemInhalt_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemInhalt.Click
        ToolStripButtonHilfe.PerformClick()
    End Sub

    Private Sub SearchToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SearchToolStripMenuItem.Click
        ' The manual flag is set before the update check runs, so the check sees it as
        ' user-initiated.
        bolUpdateManuell = True
        frmAutoUpdate.CheckForUpdateManuell()
    End Sub

    Private Sub ToolStripMenuItemInfo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemInfo.Click
        ' The info form opens modeless with this form as owner, unlike the ShowDialog calls used
        ' for the settings dialogs.
        frmInfo.Show(Me)
    End Sub

    ' Einzelner Abschnitt im Band.
    Private Class clsAbschnitt
        ''' <summary>
        ''' A plain record of three strings with no validation; empty or Nothing values are stored
        ''' as given.
        ''' </summary>
        Public Liste As String
        Public Titel As String
        Public Teil As String
    End Class

    ' Hinweiszeile mit Bezug zu einer Anrechnungsregel
    Private Class clsHinweisBezug
        ''' <summary>
        ''' Links a grid row to the crediting rule and the invoice source it refers to.
        ''' </summary>
        Public Zeile As DataGridViewRow
        Public Regel As clsAnrechnungsregel
        Public Quelle As clsRechnungsquelle
    End Class

    ' Basisklasse für eine Anrechnungs- oder Kürzungszeile
    Private Class clsAnrechnungszeile
        ''' <summary>
        ''' Pairs a grid row with the input that produced it. clsKuerzungszeile adds no members and
        ''' differs only by type, which lets code tell reductions from credit lines.
        ''' </summary>
        Public Basis As DataGridViewRow
        Public Eingabe As clsAnrechnungseingabe
    End Class
    Private Class clsKuerzungszeile
        Inherits clsAnrechnungszeile
    End Class

    ' Zustand einer einzelnen Angelegenheit bzw. eines Reiters
    Private Class clsAngelegenheitStand
        Public Titel As String = ""
        Public TitelManuell As Boolean
        Public RVG As Integer
        Public Datei As String = ""
        Public Summe As Double
        Public Vorschuss As Double
        ''' <summary>
        ''' Each instance gets its own 32-character hex GUID without hyphens, so two tabs with the
        ''' same title can still be told apart.
        ''' </summary>
        Public Id As String = Guid.NewGuid().ToString("N")

        ' Eigene Kopie der Gebührenliste
        Public Gebuehren As New List(Of clsRechnungsquelle)
        Public ReiterWert As Double
    End Class

End Class
