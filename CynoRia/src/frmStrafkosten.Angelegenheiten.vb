' Manages several fee matters in tabs on the costs form. The matter being edited lives in the
' on-screen fee grid and controls, while every other matter is kept in its own temporary file.
' Switching tabs saves the active matter to its file and rebuilds the screen from the target's
' file. lstAngelegenheiten, intAktiveAngelegenheit and bolReiterWechsel are shared by every method
' here. Matter k sits on tab k, and the tab after the last matter is the one for adding a matter.
' A label beside the tabs shows the combined invoice once there are at least two matters, and the
' remaining helpers write all matters into one file and read RVG and tax settings back from such
' files.
Imports System.ComponentModel

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    Private Sub Rechnung_gesamt_anzeigen(ByVal dblSummeAngelegenheit As Double, ByVal dblVorschussAngelegenheit As Double)

        ' Makes sure an entry exists before the active matter's figures are stored; the index
        ' check then protects against a stale active index.
        Angelegenheiten_pruefen()
        If intAktiveAngelegenheit < lstAngelegenheiten.Count Then
            lstAngelegenheiten(intAktiveAngelegenheit).Summe = dblSummeAngelegenheit
            lstAngelegenheiten(intAktiveAngelegenheit).Vorschuss = dblVorschussAngelegenheit
            lstAngelegenheiten(intAktiveAngelegenheit).RVG = intRVG
        End If

        ' Loops over the matters that have a tab. The last tab is the add tab and has no matter,
        ' hence TabPages.Count - 1.
        For k As Integer = 0 To Math.Min(lstAngelegenheiten.Count, tabAngelegenheiten.TabPages.Count - 1) - 1
            Dim strInfo As String = "RVG " & CStr(lstAngelegenheiten(k).RVG) & " – Doppelklick: Überschrift ändern"
            ' Assigns the tooltip only when its text differs, so repeated recalculations leave
            ' unchanged tooltips alone.
            If Reiter(k).ToolTipText <> strInfo Then Reiter(k).ToolTipText = strInfo
        Next

        ' With a single matter there is no combined total; the label is hidden and the layout is
        ' still realigned so the space it took is released.
        If lstAngelegenheiten.Count <= 1 Then
            lblRechnungGesamt.Visible = False
            Rechnung_gesamt_ausrichten()
            Exit Sub
        End If

        Dim dblSumme As Double = 0
        Dim dblVorschuss As Double = 0
        Dim sbAufstellung As New System.Text.StringBuilder
        ' Sums every matter in the list, but lists only those that already have a tab, because
        ' Reitertitel needs a tab.
        For k As Integer = 0 To lstAngelegenheiten.Count - 1
            Dim aa As clsAngelegenheitStand = lstAngelegenheiten(k)
            dblSumme += aa.Summe
            dblVorschuss += aa.Vorschuss
            If k < tabAngelegenheiten.TabPages.Count - 1 Then
                sbAufstellung.AppendLine(Reitertitel(k) & ": " & Format(aa.Summe, "#,##0.00 €") _
                    & If(aa.Vorschuss > 0, "  (Vorschuss " & Format(aa.Vorschuss, "#,##0.00 €") & ")", ""))
            End If
        Next

        ' Example: sums 1000 and 500 with advances of 200 and 0 give 1500, and the second line
        ' reads advances 200 = 1300. Without advances the second line stays empty.
        strGesamtZeile1 = "Rechnung gesamt (" & lstAngelegenheiten.Count & " Angelegenheiten): " & Format(dblSumme, "#,##0.00 €")
        strGesamtZeile2 = If(dblVorschuss > 0, "abzgl. Vorschüsse " & Format(dblVorschuss, "#,##0.00 €") & "  =  " & Format(dblSumme - dblVorschuss, "#,##0.00 €"), "")
        ' The per-matter breakdown appears only in the tooltip; TrimEnd removes the trailing line
        ' break left by AppendLine.
        ttRechnungGesamt.SetToolTip(lblRechnungGesamt, "mit Auslagen und Steuern" & vbCrLf & sbAufstellung.ToString.TrimEnd)

        lblRechnungGesamt.Visible = True
        Rechnung_gesamt_ausrichten()

    End Sub

    ''' <summary>
    ''' Gleicht die Höhe des Splitter-Oberfelds an die Reiter und die rechts
    ''' daneben stehende Gesamtrechnung an und verrückt das Layout nur, wenn
    ''' sich etwas geändert hat – so bleibt die laufende Scrollposition erhalten.
    ''' </summary>
    Private Sub Rechnung_gesamt_ausrichten()

        ' Rechnung_gesamt_setzen runs on every call and so repositions the label either way. The
        ' full layout is redone only when the panel top differs from the lower of the tab bottom
        ' and the label block bottom, which keeps the scroll position otherwise.
        If PanelBerechnung.Top <> Math.Max(tabAngelegenheiten.Bottom, Rechnung_gesamt_setzen()) Then
            Berechnung_Layout()
        End If

    End Sub

    ''' <summary>
    ''' Platziert die Pille für die Endsumme rechts neben die Reiter, damit
    ''' beides als geschlossene Fläche erscheint. Reichen Reiter und Pille
    ''' in einer Zeile nicht nebeneinander, schiebt sie sich unter die Reiter.
    ''' Rückgabewert: untere Kante des Pillenblocks, 0 falls keine Pille
    ''' angezeigt wird (nur eine Angelegenheit) oder sie einzeilig neben
    ''' den Reitern steht.
    ''' </summary>
    Private Function Rechnung_gesamt_setzen() As Integer

        ' Nothing to place: a return of 0 lets the tab control's bottom decide the panel position.
        If lstAngelegenheiten.Count <= 1 OrElse strGesamtZeile1 = "" Then Return 0

        ' Two text forms: both lines joined by a dash on one line, or split with a line feed into
        ' two lines.
        Dim strAlleZeilen As String = strGesamtZeile1 & If(strGesamtZeile2 <> "", "  –  " & strGesamtZeile2, "")
        Dim strZwei As String = strGesamtZeile1 & If(strGesamtZeile2 <> "", vbLf & strGesamtZeile2, "")

        ' The right edge the label aligns to, 6 px inside the tab control or the visible panel
        ' width, whichever is smaller.
        Dim intRechterAnschluss As Integer = Math.Min(tabAngelegenheiten.Left + tabAngelegenheiten.Width, _
            SplitContainerBerechnung.Panel2.ClientSize.Width) - Px(6)
        ' The left limit beside the tabs: tab control left, plus 8 px, plus the width of the
        ' header strip from the first to the last tab, add tab included.
        Dim intSpalte1 As Integer = tabAngelegenheiten.Left + Px(8)
        If tabAngelegenheiten.TabCount > 0 Then intSpalte1 += tabAngelegenheiten.GetTabRect(tabAngelegenheiten.TabCount - 1).Right - tabAngelegenheiten.GetTabRect(0).Left
        ' Default vertical position: level with the tab headers.
        Dim intSpalte2 As Integer = tabAngelegenheiten.Top + 1

        lblRechnungGesamt.Text = strAlleZeilen
        ' Example: right edge 600 and left limit 350. A one-line width of 300 leaves 300 < 350, so
        ' two lines are tried. A two-line width of 200 leaves 400, which fits beside the tabs.
        If intRechterAnschluss - lblRechnungGesamt.PreferredSize.Width < intSpalte1 Then
            lblRechnungGesamt.Text = strZwei
            ' Neither form fits beside the headers, so the label moves below the tabs. There the
            ' single line is preferred unless it is wider than the whole right edge.
            If intRechterAnschluss - lblRechnungGesamt.PreferredSize.Width < intSpalte1 Then
                lblRechnungGesamt.Text = strAlleZeilen
                If lblRechnungGesamt.PreferredSize.Width > intRechterAnschluss Then lblRechnungGesamt.Text = strZwei
                intSpalte2 = tabAngelegenheiten.Bottom + Px(2)
            End If
        End If

        ' Size is set from PreferredSize so that Width and Bottom below describe the chosen text.
        lblRechnungGesamt.Size = lblRechnungGesamt.PreferredSize
        ' Right-aligned at the right edge; the Max keeps a wide label from getting a negative X.
        lblRechnungGesamt.Location = New Point(Math.Max(intRechterAnschluss - lblRechnungGesamt.Width, 0), intSpalte2)
        ' Keeps the label above the tab control it overlaps.
        lblRechnungGesamt.BringToFront()

        ' Only a single line beside the tabs returns 0. Two lines beside the tabs, or any
        ' placement below them, report the label bottom plus 2 px, so the panel starts below the
        ' label.
        If lblRechnungGesamt.Text = strAlleZeilen AndAlso intSpalte2 < tabAngelegenheiten.Bottom Then Return 0
        Return lblRechnungGesamt.Bottom + Px(2)

    End Function

#Region "Angelegenheiten im Tabcontrol verwalten"

    ''' <summary>Anzahl Angelegenheiten</summary>
    Friend ReadOnly Property Angelegenheiten_Anzahl() As Integer
        Get
            ' Never below 1, so callers count one matter even before the list has been filled.
            Return Math.Max(lstAngelegenheiten.Count, 1)
        End Get
    End Property

    ''' <summary>Angelegenheitliste zumindest mit 1 Element sicherstellen</summary>
    Private Sub Angelegenheiten_pruefen()

        If lstAngelegenheiten.Count = 0 Then
            ' A matter created here takes the RVG version currently active.
            lstAngelegenheiten.Add(New clsAngelegenheitStand With {.RVG = intRVG})
        End If

    End Sub

    ''' <summary>Standardtitel der Angelegenheit k (1-basiert), solange kein Titel erfasst wurde</summary>
    Private Function Standardtitel(ByVal k As Integer) As String
        ' k is a zero-based index: k = 0 gives "Angelegenheit 1".
        Return "Angelegenheit " & (k + 1)
    End Function

    ''' <summary>Reiter der Angelegenheit k</summary>
    Private Function Reiter(ByVal k As Integer) As TabPage
        ' Tab index and matter index are the same; the add tab follows the last matter.
        Return tabAngelegenheiten.TabPages(k)
    End Function

    ''' <summary>Reiter der Angelegenheit k markieren, ohne eine neue Ladung auszulösen</summary>
    Private Sub Reiter_waehlen(ByVal k As Integer)

        ' While the flag is set, tabAngelegenheiten_Selecting returns at once, so selecting here
        ' neither saves nor loads. Finally clears the flag even if the selection throws.
        bolReiterWechsel = True
        Try
            tabAngelegenheiten.SelectedIndex = k
        Finally
            bolReiterWechsel = False
        End Try

    End Sub

    ''' <summary>Angelegenheiten durch den neuen Vorgang zurücksetzen</summary>
    Private Sub Angelegenheiten_zuruecksetzen()

        ' Temporary files are deleted before the list is cleared; afterwards their paths would be
        ' gone and the files left behind.
        For Each aa As clsAngelegenheitStand In lstAngelegenheiten
            Angelegenheit_Datei_loeschen(aa)
        Next
        lstAngelegenheiten.Clear()
        Angelegenheiten_pruefen()
        intAktiveAngelegenheit = 0

        bolReiterWechsel = True
        Try
            ' Removes tabs from index 1 until only the first tab and the trailing add tab remain.
            While tabAngelegenheiten.TabPages.Count > 2
                tabAngelegenheiten.TabPages.RemoveAt(1)
            End While
            ' The remaining tab gets its default title back, with the flag still blocking the
            ' Selecting handler.
            Reiter_setzen(0, Standardtitel(0))
            tabAngelegenheiten.SelectedIndex = 0
        Finally
            bolReiterWechsel = False
        End Try

    End Sub

    ''' <summary>Von der Angelegenheit verwendete externe Datei löschen</summary>
    Private Sub Angelegenheit_Datei_loeschen(ByVal a As clsAngelegenheitStand)

        ' Nothing to delete when no file has been assigned yet.
        If a.Datei <> "" Then
            Try
                ' Delete errors are swallowed on purpose: the matter is dropped either way.
                If System.IO.File.Exists(a.Datei) Then System.IO.File.Delete(a.Datei)
            Catch ex As Exception
            End Try
            ' The path is cleared in any case, so a later save of this object assigns a new file.
            a.Datei = ""
        End If

    End Sub

    ''' <summary>Bildschirmzustand der Angelegenheit k (Liste + Titeldaten) sichern</summary>
    Private Sub Angelegenheit_merken(ByVal k As Integer)

        Angelegenheiten_pruefen()
        Dim a As clsAngelegenheitStand = lstAngelegenheiten(k)

        ' The fee list is kept in memory as well as written to the file below.
        a.Gebuehren = Gebuehren_erfassen()

        ' Temporäre Datei zuweisen
        If a.Datei = "" Then a.Datei = IO.Path.Combine(IO.Path.GetTempPath, _
             "QuanoBex_Angelegenheit_" & Guid.NewGuid.ToString("N") & ".tmp")

        ' Temporäre Datei öffnen
        Dim intDateinummer As Short = CShort(FreeFile())
        ' The file gets a unique temp name the first time the matter is saved and keeps it
        ' afterwards. Output mode replaces its contents with the current screen state, and
        ' FileClose in Finally releases the file number even if writing fails.
        FileOpen(intDateinummer, a.Datei, OpenMode.Output)

        Try
            Angelegenheit_schreiben(intDateinummer)
        Finally
            FileClose(intDateinummer)
        End Try

    End Sub

    ''' <summary>
    ''' Rechnungsformular und Grid der Angelegenheit leeren, ohne in andere Angelegenheiten auszuweichen -
    ''' wird u.a. zum Anlegen einer Angelegenheit oder zum Ausräumen beim Wechsel in eine leere genutzt.
    ''' Entspricht den Eingangszuständen der Buttons.
    ''' </summary>
    Private Sub Angelegenheit_leeren()

        ' Resets the screen to the state of a fresh matter: empty fee grid, shared value 0, and
        ' every optional block discarded.
        dgvGebuehren.Rows.Clear()
        intGebuehrenAnzahl = 0
        Gemeinsamer_Wert_setzen(0)
        ' The discard buttons' handlers are called directly, so each block is reset in the same
        ' way as a click on its button.
        cmdVerwerfenKopien_Click(Me, EventArgs.Empty)
        cmdDateiversendungverwerfen_Click(Me, EventArgs.Empty)
        cmd7001_7002_Verwerfen_Click(Me, EventArgs.Empty)
        cmd7003_7006_Reiseauslagen_verwerfen_Click(Me, EventArgs.Empty)
        cmd7007_verwerfen_Click(Me, EventArgs.Empty)
        cmdSonstigeAuslagen_Click(Me, EventArgs.Empty)
        cmdBegruendungVerwerfen_Click(Me, EventArgs.Empty)
        cmdVerguetungsvereinbarung_Verwerfen_Click(Me, EventArgs.Empty)
        cmdVorschuesse_verwerfen_Click(Me, EventArgs.Empty)
        strBegruendung = ""
        intGebuehrennummer = 0
        intGrundgebuehrenzaehler = 0
        intPauschale_Ermittlungsverfahren = 0
        intPauschale_Hauptverfahren = 0
        Position_anpassen(20)
        ' Recalculates so that the totals shown match the now empty matter.
        Neu_Rechnen()

    End Sub

    ''' <summary>Angelegenheit k in die Rechnungsmaske laden</summary>
    Private Sub Angelegenheit_laden(ByVal k As Integer)

        ' Set first: Angelegenheit_leeren, Neu_Rechnen and the title update all work on the active
        ' index.
        intAktiveAngelegenheit = k

        ' Startzustand vor Laden der Angelegenheit erzeugen,
        ' da die angegebenen Gebühren die Formularzustände überschreiben
        Angelegenheit_leeren()

        Dim a As clsAngelegenheitStand = lstAngelegenheiten(k)

        ' A matter never saved, such as one just added, has no file and so stays blank after
        ' clearing.
        If a.Datei <> "" AndAlso System.IO.File.Exists(a.Datei) Then

            ' Temporäre Datei öffnen
            Dim intDateinummer As Short = CShort(FreeFile())
            FileOpen(intDateinummer, a.Datei, OpenMode.Input)

            Try
                Angelegenheit_lesen(intDateinummer)
            Finally
                FileClose(intDateinummer)
            End Try

            ' Runs only after a file has been read, on the fees just loaded.
            Bruttogebuehren_anpassen()

        End If

        Neu_Rechnen()

        ' The time stamp below is read by Kurz_nach_Wechsel.
        Knoten_erste_Gebuehr_markieren(True)

        ' Zeit des Reiterwechsels speichern, um den Klick auf die Auswahlliste danach zu ignorieren
        intLetzterWechsel = Environment.TickCount

    End Sub

    ''' <summary>Der gerade erst angeklickte Reiter ist noch nicht so lange sichtbar, dass ein Klick auf die Auswahlliste in ihm gelten darf</summary>
    Private Function Kurz_nach_Wechsel() As Boolean

        ' Example: a switch at tick 10000 and a click at tick 10500 differ by 500 ms, which is
        ' under 700, so the click counts as too soon.
        Return (Environment.TickCount - intLetzterWechsel) < 700

    End Function

    ''' <summary>
    ''' Wechsel auf einen anderen Reiter abfangen: aktuelle Angelegenheit sichern,
    ''' die gewählte aufbauen, auf den neuen Reiter „+“ eine neue Angelegenheit anlegen.
    ''' </summary>
    Private Sub tabAngelegenheiten_Selecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles tabAngelegenheiten.Selecting

        ' Programmatic tab changes set bolReiterWechsel and must not save or load a matter.
        If bolReiterWechsel OrElse e.TabPage Is Nothing Then Exit Sub

        Angelegenheiten_pruefen()

        Try
            ' The add tab is never selected itself; clicking it only triggers creating a new
            ' matter.
            If e.TabPage Is tpAngelegenheitNeu Then
                ' Zusätzlicher Reiter – eine weitere Angelegenheit anlegen
                e.Cancel = True
                ' Legal aid allows a single matter, and a public defence at most two; the add
                ' request ends here with a notice.
                If bolPKH Then
                    MsgBox("Bei Prozesskostenhilfe ist nur eine Angelegenheit je Rechnung möglich." & vbCrLf _
                         & "Die Vergütung wird für jeden Rechtszug gesondert festgesetzt - bitte eine eigene Rechnung anlegen.",
                           vbInformation + vbOKOnly, "QuanoBex: Prozesskostenhilfe")
                    Exit Sub
                End If
                If bolPflichtverteidiger AndAlso lstAngelegenheiten.Count >= 2 Then
                    MsgBox("Bei Pflichtverteidigung sind höchstens zwei Angelegenheiten möglich:" & vbCrLf _
                         & "vorbereitendes Verfahren und Hauptsache. Für weitere Rechtszüge bitte eine eigene Rechnung anlegen.",
                           vbInformation + vbOKOnly, "QuanoBex: Pflichtverteidigung")
                    Exit Sub
                End If
                ' Den Aufbau der neuen Angelegenheit an einen neutralen Zeitpunkt zurückstellen –
                ' den Wechsel des Reiters darf die Liste bis dahin noch verarbeiten
                Me.BeginInvoke(New MethodInvoker(AddressOf Angelegenheit_hinzufuegen_sicher))
            Else
                Dim intNew As Integer = e.TabPageIndex
                ' Re-selecting the active matter, or a tab without a matter entry, does nothing.
                If intNew = intAktiveAngelegenheit OrElse intNew >= lstAngelegenheiten.Count Then Exit Sub

                ' From here the current screen is saved to its file before the target is loaded;
                ' the target's RVG version is switched on before its fees are read.
                Me.Cursor = Cursors.WaitCursor
                ' Aktuelle Angelegenheit sichern
                Angelegenheit_merken(intAktiveAngelegenheit)
                ' gewählte Angelegenheit laden
                RVG_aktivieren(lstAngelegenheiten(intNew).RVG)
                Angelegenheit_laden(intNew)
            End If
        Catch ex As Exception
            ' On any failure the tab switch is cancelled, so the previous tab stays selected.
            e.Cancel = True
            MsgBox("Beim Wechsel der Angelegenheit ist ein Fehler aufgetreten:" & vbCrLf & ex.Message,
                   vbCritical + vbOKOnly, "QuanoBex: Angelegenheiten")
        Finally
            ' Also runs after the early Exit Sub paths, so the wait cursor never stays on.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>Sichere Fehlerbehandlung zum Anlegen einer Angelegenheit</summary>
    Private Sub Angelegenheit_hinzufuegen_sicher()

        ' Called via BeginInvoke, outside the Selecting handler's Try; this block gives it its own
        ' error message and cursor reset.
        Try
            Me.Cursor = Cursors.WaitCursor
            Angelegenheit_hinzufuegen()
        Catch ex As Exception
            MsgBox("Beim Anlegen der Angelegenheit ist ein Fehler aufgetreten:" & vbCrLf & ex.Message,
                   vbCritical + vbOKOnly, "QuanoBex: Angelegenheiten")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>Eine weitere Angelegenheit anlegen</summary>
    Private Sub Angelegenheit_hinzufuegen()

        Angelegenheiten_pruefen()
        ' Aktuell geöffnete Angelegenheit merken.
        ' Bei mehrfachen Angelegenheiten den Wert anbieten.
        Dim intAktive As Integer = intAktiveAngelegenheit
        ' The value offered is the shared value if one is set, otherwise Reiterwert_ermitteln.
        Dim dblWert As Double = If(dblGemeinsamerWert > 0, dblGemeinsamerWert, Reiterwert_ermitteln())
        ' The question is asked only for a positive value; AndAlso skips the message box when the
        ' value is 0.
        Dim bolWert As Boolean = dblWert > 0 AndAlso MsgBox("Den Wert " & Format(dblWert, "#,##0.00 €") & " aus Angelegenheit " & Roemisch(intAktive + 1) & " (" & Reitertitel(intAktive) & ") als gemeinsamen Wert für die neue Angelegenheit übernehmen?", vbQuestion + vbYesNo, "QuanoBex: neue Angelegenheit") = vbYes
        ' The active matter is saved before its screen state is cleared for the new one.
        Angelegenheit_merken(intAktiveAngelegenheit)

        ' The new index equals the old count, so the new tab is inserted directly before the add
        ' tab.
        Dim neu As Integer = lstAngelegenheiten.Count
        lstAngelegenheiten.Add(New clsAngelegenheitStand With {.RVG = intRVG})
        bolReiterWechsel = True
        Try
            Dim tp As New TabPage(Standardtitel(neu)) With {
                .ToolTipText = "Doppelklick: Überschrift ändern",
                .UseVisualStyleBackColor = True
            }
            ' Inserting a tab can raise Selecting; the flag keeps that from saving or loading.
            tabAngelegenheiten.TabPages.Insert(neu, tp)
        Finally
            bolReiterWechsel = False
        End Try

        ' The new matter becomes active before the screen is cleared for it. It gets no file until
        ' it is saved when the user switches away.
        intAktiveAngelegenheit = neu
        Angelegenheit_leeren()
        If bolWert Then Gemeinsamer_Wert_setzen(dblWert)
        ' Selects the new tab without loading, since the screen already shows the empty matter.
        ' The time stamp then starts the Kurz_nach_Wechsel window.
        Reiter_waehlen(neu)
        intLetzterWechsel = Environment.TickCount

    End Sub

    ''' <summary>Reiter unter Punkt finden</summary>
    Private Function Reiter_an(ByVal pt As Point) As Integer

        ' Only matter tabs are checked, so a point on the add tab or outside all headers gives -1.
        For k As Integer = 0 To lstAngelegenheiten.Count - 1
            If tabAngelegenheiten.GetTabRect(k).Contains(pt) Then Return k
        Next
        Return -1

    End Function

    ''' <summary>Doppelklick auf Reiter - Überschrift ändern</summary>
    Private Sub tabAngelegenheiten_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tabAngelegenheiten.MouseDoubleClick

        ' Double-clicks outside a matter tab header are ignored.
        Dim k As Integer = Reiter_an(e.Location)
        If k >= 0 Then Angelegenheit_umbenennen(k)

    End Sub

    ''' <summary>Kontextmenü zum Reiter öffnen - je nachdem welcher Reiter angeklickt wurde</summary>
    Private Sub cmsAngelegenheit_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmsAngelegenheit.Opening

        ' The menu refers to the tab under the mouse, or to the active matter when the click
        ' missed every matter tab.
        intReiterKontext = Reiter_an(tabAngelegenheiten.PointToClient(Control.MousePosition))
        If intReiterKontext < 0 Then intReiterKontext = intAktiveAngelegenheit
        ' Removal is offered only while more than one matter exists, so the list can never become
        ' empty this way.
        cmsAngelegenheitEntfernen.Enabled = lstAngelegenheiten.Count > 1

    End Sub

    ''' <summary>Kontextmenue: Überschrift ändern</summary>
    Private Sub cmsAngelegenheitUmbenennen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsAngelegenheitUmbenennen.Click

        If intReiterKontext >= 0 Then Angelegenheit_umbenennen(intReiterKontext)

    End Sub

    ''' <summary>Überschrift einer Angelegenheit nachträglich ändern</summary>
    Private Sub Angelegenheit_umbenennen(ByVal k As Integer)

        Angelegenheiten_pruefen()
        ' Guards against a stale context index after matters were removed.
        If k >= lstAngelegenheiten.Count Then Exit Sub

        Dim strNeu As String = InputBox("Überschrift der Angelegenheit (erscheint in der Rechnung)." & vbCrLf & vbCrLf _
            & "Leer lassen = automatisch aus dem Treeview (Abschnitt der Verfahrensgebühr).", _
            "QuanoBex: Angelegenheit", Reitertitel(k)).Trim
        Dim a As clsAngelegenheitStand = lstAngelegenheiten(k)

        ' An empty entry switches back to automatic titling.
        If strNeu = "" Then
            ' Automatischen Titel aus dem Treeview wiederherstellen
            a.TitelManuell = False
            a.Titel = ""
            ' Only the active matter has its fees on screen to derive a title from; the others
            ' fall back to their numbered default title.
            If k = intAktiveAngelegenheit Then
                Angelegenheit_Titel_aktualisieren()
            Else
                Reiter_setzen(k, Standardtitel(k))
            End If
        Else
            ' A manual title is kept by the automatic update and written to the file.
            a.TitelManuell = True
            a.Titel = strNeu
            Reiter_setzen(k, strNeu)
        End If

    End Sub

    ''' <summary>Kontextmenuepunkt: Angelegenheit entfernen</summary>
    Private Sub cmsAngelegenheitEntfernen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsAngelegenheitEntfernen.Click

        Dim k As Integer = intReiterKontext
        ' The removal needs at least two matters, a valid index and a confirmation; the conditions
        ' are checked in that order.
        If lstAngelegenheiten.Count > 1 AndAlso k >= 0 AndAlso k < lstAngelegenheiten.Count _
                AndAlso MsgBox("Die Angelegenheit """ & Reitertitel(k) & """ mit allen Gebühren, Auslagen und Vorschüssen entfernen?", _
                vbQuestion + vbYesNo, "QuanoBex: Angelegenheit entfernen") = vbYes Then
            Try
                Me.Cursor = Cursors.WaitCursor
                ' When another matter is removed, the active one is saved first because it is
                ' reloaded from its file below. When the active one is removed, its screen state
                ' is simply dropped.
                If k <> intAktiveAngelegenheit Then Angelegenheit_merken(intAktiveAngelegenheit)
                ' Example with four matters and active matter 2: removing 2 selects 1, removing 0
                ' selects 1 (indices shift down), removing 3 keeps 2.
                Dim neu As Integer = If(k = intAktiveAngelegenheit, Math.Max(k - 1, 0), _
                                        If(intAktiveAngelegenheit > k, intAktiveAngelegenheit - 1, intAktiveAngelegenheit))
                Angelegenheit_Datei_loeschen(lstAngelegenheiten(k))
                lstAngelegenheiten.RemoveAt(k)
                bolReiterWechsel = True
                Try
                    tabAngelegenheiten.TabPages.RemoveAt(k)
                Finally
                    bolReiterWechsel = False
                End Try
                ' Default titles carry the position, so matters without a title are renumbered
                ' after the shift.
                For i As Integer = 0 To lstAngelegenheiten.Count - 1
                    If Not lstAngelegenheiten(i).TitelManuell AndAlso lstAngelegenheiten(i).Titel = "" Then
                        Reiter_setzen(i, Standardtitel(i))
                    End If
                Next
                ' The new active matter's RVG version is activated before its data are loaded, as
                ' in a normal tab switch.
                RVG_aktivieren(lstAngelegenheiten(neu).RVG)
                Angelegenheit_laden(neu)
                Reiter_waehlen(neu)
            Catch ex As Exception
                MsgBox("Beim Entfernen der Angelegenheit ist ein Fehler aufgetreten:" & vbCrLf & ex.Message,
                       vbCritical + vbOKOnly, "QuanoBex: Angelegenheiten")
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>Titel der aktuellen Angelegenheit aus ihrer ersten Verfahrensgebühr nachziehen -
    ''' Anrechnungszeilen und Erhöhungen werden nicht berücksichtigt</summary>
    Private Sub Angelegenheit_Titel_aktualisieren()

        Angelegenheiten_pruefen()
        ' Skips when the active index has no entry or would point at the add tab.
        If intAktiveAngelegenheit >= lstAngelegenheiten.Count OrElse intAktiveAngelegenheit >= tabAngelegenheiten.TabPages.Count - 1 Then Exit Sub

        Dim a As clsAngelegenheitStand = lstAngelegenheiten(intAktiveAngelegenheit)
        ' Manual titles are never overwritten.
        If a.TitelManuell Then Exit Sub

        Dim intMarke As Integer = -1
        ' The first fee that is neither an offset line nor an increase is the fallback; a line
        ' containing "Verfahrensgebühr" takes precedence and ends the search.
        For k As Integer = 0 To intGebuehrenAnzahl - 1
            If Not Ist_Anrechnungszeile(k) AndAlso Not Ist_Erhoehung(PosText(k)) Then
                If intMarke < 0 Then intMarke = k
                If PosText(k).Contains("Verfahrensgebühr") Then
                    intMarke = k
                    Exit For
                End If
            End If
        Next
        Dim strTitel As String = ""
        If intMarke >= 0 Then
            Dim strListe As String = Listenname(PosText(intMarke))
            Dim strKey As String = CStr(intRVG) & "|" & strListe
            ' Tree lookups are cached per RVG version and list name. A miss is cached too, as an
            ' empty title, so the tree is searched once per key.
            If Not dicKnotentitel.TryGetValue(strKey, strTitel) Then
                Dim kn As TreeNode = Knoten_mit_Gebuehr_suchen(tvTreeView.Nodes, strListe)
                strTitel = If(kn Is Nothing, "", kn.Text)
                dicKnotentitel(strKey) = strTitel
            End If
        End If
        a.Titel = strTitel

        ' Without a derived title the tab shows its numbered default; the tab is only changed when
        ' its text differs.
        Dim strReiter As String = If(strTitel = "", Standardtitel(intAktiveAngelegenheit), strTitel)
        If Reitertitel(intAktiveAngelegenheit) <> strReiter Then Reiter_setzen(intAktiveAngelegenheit, strReiter)

    End Sub

    ''' <summary>Angelegenheiten in Temp-Datei schreiben - Wrapper</summary>
    Private Sub Angelegenheiten_schreiben(ByVal intDateinummer As Short)

        ' The active matter's entry carries the RVG version currently shown.
        Angelegenheiten_pruefen()
        ' Aktuelle RVG-Version der aktiven Angelegenheit übernehmen
        lstAngelegenheiten(intAktiveAngelegenheit).RVG = intRVG
        ' Bei mehreren Angelegenheiten die aktive Angelegenheit zuerst sichern
        If lstAngelegenheiten.Count > 1 Then Angelegenheit_merken(intAktiveAngelegenheit)

        ' With several matters the active one is first saved to its temp file, so every block
        ' below is copied from a temp file.
        For k As Integer = 0 To lstAngelegenheiten.Count - 1
            Dim a As clsAngelegenheitStand = lstAngelegenheiten(k)
            ' Trennzeile vor jeder weiteren Angelegenheit
            If k > 0 Then PrintLine(intDateinummer, "$Angelegenheit$")

            ' A single matter has no temp file requirement and is written straight from the
            ' screen.
            If lstAngelegenheiten.Count = 1 Then
                ' Nur eine Angelegenheit - direkt aus der Bildschirmmaske schreiben
                Angelegenheit_schreiben(intDateinummer)
            Else
                ' Satzdaten kopieren
                For Each strLine As String In IO.File.ReadAllLines(a.Datei, System.Text.Encoding.Default)
                    PrintLine(intDateinummer, strLine)
                Next
            End If

            ' Titel und RVG-Version immer speichern
            PrintLine(intDateinummer, "$AngelegenheitDaten$")
            ' Each block ends with its marker, the title (blank unless manual), the manual flag
            ' 1/0, the RVG version and the ID. RVG_Versionen_der_Datei relies on the version being
            ' the third line after the marker.
            PrintLine(intDateinummer, If(a.TitelManuell, a.Titel, ""))
            PrintLine(intDateinummer, If(a.TitelManuell, "1", "0"))
            PrintLine(intDateinummer, a.RVG)
            PrintLine(intDateinummer, "ID=" & a.Id)
        Next

    End Sub

    ''' <summary>Liest alle RVG-Versionen aus Datei mit mehreren Angelegenheiten heraus, um zu ermitteln, ob mehrere Versionen in den Daten vorliegen und eine Umrechung sinnvoll ist</summary>
    Private Function RVG_Versionen_der_Datei(ByVal sFile As String) As List(Of Integer)

        ' Any read error is swallowed and returns an empty list, because it happens before any
        ' version is collected.
        RVG_Versionen_der_Datei = New List(Of Integer)
        Try
            Dim tmp As New List(Of String)
            ' Opened read-only with ReadWrite sharing, so a file still open for writing elsewhere
            ' can be read.
            Using fs As New System.IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Using sr As New System.IO.StreamReader(fs, System.Text.Encoding.Default)
                    While Not sr.EndOfStream
                        tmp.Add(sr.ReadLine)
                    End While
                End Using
            End Using
            ' Stops three lines before the end so that k + 3 is always in range.
            For k As Integer = 0 To tmp.Count - 4
                If tmp(k) = "$AngelegenheitDaten$" Then
                    Dim intRVG As Integer = 0
                    ' An unparseable version is recorded as 0, which RVG_der_Datei replaces with
                    ' the current version. The list keeps one entry per matter block, in file
                    ' order.
                    Integer.TryParse(tmp(k + 3), intRVG)
                    RVG_Versionen_der_Datei.Add(intRVG)
                End If
            Next
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>Liest die zuletzt gewählte Steuereinstellung aus der Datei, um auch bei einzelnen Angelegenheiten dieselbe Basis zu verwenden wie in der aktuell geöffneten Maske. Ist keine Steuereinstellung abgespeichert, gilt die Vorgabe.</summary>
    Private Function USt_der_Datei(ByVal sFile As String) As String

        ' .lsv files always use the default setting, whatever their case.
        If sFile.ToLower.EndsWith(".lsv") Then Return strUStVorgabe
        Try
            Dim blnGefunden As Boolean = False
            Using fs As New System.IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Using sr As New System.IO.StreamReader(fs, System.Text.Encoding.Default)
                    While Not sr.EndOfStream
                        Dim strZeile As String = sr.ReadLine
                        ' Only the line directly after "$Umsatzsteuer$" counts, and only if
                        ' Ist_Kennung accepts it. Any other line resets the flag, so a later
                        ' marker starts over.
                        If blnGefunden AndAlso Ist_Kennung(strZeile) Then
                            Return strZeile
                        Else
                            blnGefunden = strZeile = "$Umsatzsteuer$"
                        End If
                    End While
                End Using
            End Using
        Catch ex As Exception
        End Try

        ' Reached when no marker is followed by a valid value, or when reading fails.
        USt_der_Datei = strUStVorgabe

    End Function

    ''' <summary>RVG-Version der Angelegenheit aus Datei - identisch zur aktuellen falls Version unlesbar</summary>
    Private Function RVG_der_Datei(ByVal lst As List(Of Integer), ByVal k As Integer) As Integer
        ' Falls back to the current version when the index has no entry or the entry is 0.
        If k < lst.Count AndAlso lst(k) > 0 Then Return lst(k) Else Return intRVG
    End Function

#End Region

End Class
