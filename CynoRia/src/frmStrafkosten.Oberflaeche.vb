' Adds runtime toolbar and menu entries, icons and spacing to the fee form, and keeps its
' selection list, logo and bars sized to the space available. Design_anwenden runs its setup steps
' once, in a fixed order. It then attaches the size handlers that re-run the layout on every
' resize. The expense section hides all its frames and shows only those whose code appears in the
' chosen item's text. The copy-count boxes are checked and rounded when focus leaves them, and
' only then are the expenses written.
Imports System.Runtime.InteropServices

Partial Public Class frmStrafkosten
    Inherits Form

    ''' <summary>
    ''' The button copies its Tag from the invoice button and goes directly after it, and the menu
    ''' entry goes after the sample-invoice entry. If either anchor is not in its collection,
    ''' IndexOf gives -1, so the new item lands at position 0.
    ''' </summary>
    Private Sub ERechnungen_Eintraege_anlegen()
        ' Symbolleiste
        Dim tsb As New ToolStripButton("E-Rechnungen") With {.Name = "ToolStripButtonERechnungen", .Tag = ToolStripButtonRechnung.Tag, .ToolTipText = "Ordner mit den E-Rechnungen (ZUGFeRD-PDF) öffnen", .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText}
        ' A parameterless Sub is accepted as a Click handler through relaxed delegate conversion,
        ' so the button and the menu entry share one handler.
        AddHandler tsb.Click, AddressOf ERechnungen_Ordner_oeffnen
        ToolStripMain.Items.Insert(ToolStripMain.Items.IndexOf(ToolStripButtonRechnung) + 1, tsb)
        ' Menü-Eintrag
        Dim mnu As New ToolStripMenuItem("&E-Rechnungen-Ordner öffnen") With {.Name = "ToolStripMenuItemERechnungen"}
        AddHandler mnu.Click, AddressOf ERechnungen_Ordner_oeffnen
        ToolStripMenuItemDatei.DropDownItems.Insert(ToolStripMenuItemDatei.DropDownItems.IndexOf(ToolStripMenuItemMusterrechnung) + 1, mnu)
    End Sub

    ''' <summary>
    ''' Prefers the subfolder named after the current four-digit year and falls back to the root
    ''' folder when that subfolder does not exist.
    ''' </summary>
    Private Sub ERechnungen_Ordner_oeffnen()
        Try
            ' Unterordner des laufenden Jahres bevorzugen, sonst den Stammordner
            Dim strJahresPfad As String = System.IO.Path.Combine(strERechnungsPfad, CStr(Today.Year))
            Dim strOrdner As String = If(System.IO.Directory.Exists(strJahresPfad), strJahresPfad, strERechnungsPfad)
            ' CreateDirectory does nothing for an existing folder, so this only matters in the
            ' fallback case, where a missing root is created before Explorer is asked to open it.
            System.IO.Directory.CreateDirectory(strOrdner)
            ' The path is quoted so that folders with spaces open correctly in Explorer. A trailing
            ' backslash would escape the closing quote, so it is left off.
            Process.Start("explorer.exe", """" & strOrdner.TrimEnd("\"c) & """")
        Catch ex As Exception
            ' Any exception from building the path, creating the folder or starting Explorer ends
            ' here. The message always shows the root path, even when the year folder was the one
            ' tried.
            MsgBox("Der Ordner der E-Rechnungen konnte nicht geöffnet werden:" & vbNewLine & strERechnungsPfad & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information, "QuanoBex RVG premium: E-Rechnungen")
        End Try
    End Sub

    ''' <summary>
    ''' The button is placed by key after the E-Rechnungen button, so ERechnungen_Eintraege_anlegen
    ''' must run first. Without it IndexOfKey returns -1 and the button is placed first. The menu
    ''' entry always goes to the top of the Extras menu.
    ''' </summary>
    Private Sub Zeiterfassung_Eintraege_anlegen()
        ' Symbolleiste: teilt den Schaltflächen-Stil der Hauptleiste; nach den E-Rechnungen
        Dim tsb As New ToolStripButton("Zeiterfassung") With {.Name = "ToolStripButtonZeiterfassung", .Tag = ToolStripButtonRechnung.Tag, .ToolTipText = "QuanoBex Zeiterfassung öffnen", .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText, .Image = Zeiterfassung_Symbol(Px(20)), .ImageScaling = ToolStripItemImageScaling.None}
        AddHandler tsb.Click, AddressOf Zeiterfassung_oeffnen
        ToolStripMain.Items.Insert(ToolStripMain.Items.IndexOfKey("ToolStripButtonERechnungen") + 1, tsb)
        ' Menü-Eintrag
        Dim mnu As New ToolStripMenuItem("&Zeiterfassung öffnen") With {.Name = "ToolStripMenuItemZeiterfassung", .Image = Zeiterfassung_Symbol(Px(16)), .ImageScaling = ToolStripItemImageScaling.None}
        AddHandler mnu.Click, AddressOf Zeiterfassung_oeffnen
        ToolStripMenuItemExtras.DropDownItems.Insert(0, mnu)
    End Sub

    ''' <summary>
    ''' Reads the embedded icon resource and asks the Icon constructor for the image nearest the
    ''' requested size. ToBitmap gives a separate Bitmap, so the icon and the stream can be disposed
    ''' when the Using blocks end. A missing resource yields Nothing, and the item is left without
    ''' an image.
    ''' </summary>
    Private Function Zeiterfassung_Symbol(ByVal intGroesse As Integer) As Image
        Using strm As IO.Stream = Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CynoRia.quanobex-zeit.ico")
            If strm Is Nothing Then Return Nothing
            Using icoTemp As New Icon(strm, intGroesse, intGroesse)
                Return icoTemp.ToBitmap()
            End Using
        End Using
    End Function

    ' Installationspfad der QuanoBex Zeiterfassung (.exe im Ordner der Hauptanwendung)
    Private ReadOnly Property Zeiterfassung_Programm() As String
        Get
            ' Application.StartupPath is the folder of the running executable, so the companion
            ' program is expected beside it.
            Return System.IO.Path.Combine(Application.StartupPath, "QuanoBex-Zeiterfassung.exe")
        End Get
    End Property

    Private Sub Zeiterfassung_oeffnen()
        ' Checking first gives the user a reinstall hint instead of an exception from
        ' Process.Start.
        If Not System.IO.File.Exists(Zeiterfassung_Programm) Then
            MsgBox("Die Zeiterfassung wurde im Programmordner nicht gefunden:" & vbNewLine & Zeiterfassung_Programm & vbNewLine & vbNewLine & "Bitte installieren Sie QuanoBex RVG premium neu.", MsgBoxStyle.Exclamation, "QuanoBex RVG premium: Zeiterfassung")
            Return
        End If
        Try
            ' Called just before the launch so that the new process is allowed to bring its own
            ' window to the foreground.
            AllowSetForegroundWindow(-1)
            Process.Start(Zeiterfassung_Programm)
        Catch ex As System.ComponentModel.Win32Exception
            MsgBox("Die Zeiterfassung konnte nicht gestartet werden:" & vbNewLine & ex.Message, MsgBoxStyle.Information, "QuanoBex RVG premium: Zeiterfassung")
        End Try
    End Sub

    ''' <summary>
    ''' Each IconTabelle row is split at "|" into item name, icon name, IconArt member name, size
    ''' and a flag that is True only for "1". For example, a row "X|Neu|Normal|20|1" leads to
    ''' FluentIcon("Neu", IconArt.Normal, Px(20), True) for the item named X.
    ''' </summary>
    Private Sub Icons_setzen()
        ' Fluent-System-Icons auf allen Symbolleisten/-schaltflächen setzen
        For Each strZeile As String In IconTabelle
            Dim strEintrag() As String = strZeile.Split("|"c)
            ' Schaltfläche über den gesamten Namensbaum suchen
            Dim mnuItem As ToolStripItem = Nothing
            ' The four strips are searched in this order, and the first match wins. Find with True
            ' also looks inside drop-downs and submenus. Rows whose name matches no item are
            ' skipped.
            For Each xDropDown As ToolStrip In {ToolStripMain, tsGemeinsamerWert, ts_Rechnung, ToolStripMenuMain}
                Dim xFound() As ToolStripItem = xDropDown.Items.Find(strEintrag(0), True)
                If xFound.Length > 0 Then
                    mnuItem = xFound(0)
                    Exit For
                End If
            Next xDropDown
            ' Symbol zuweisen
            If mnuItem IsNot Nothing Then
                ' Enum.Parse throws for a third field that names no IconArt member, and CInt
                ' throws for a fourth field that is not a number.
                mnuItem.Image = FluentIcon(strEintrag(1), [Enum].Parse(GetType(IconArt), strEintrag(2)), Px(CInt(strEintrag(3))), strEintrag(4) = "1")
                mnuItem.ImageScaling = ToolStripItemImageScaling.None
            End If
        Next strZeile
        ' These two bitmaps differ only in IconArt, Normal against Gruen. They are built here and
        ' kept in fields, not attached to any item.
        bmpAnrechnung = FluentIcon("Anrechnung", IconArt.Normal, Px(16), True)
        bmpAnrechnungMoeglich = FluentIcon("Anrechnung", IconArt.Gruen, Px(16), True)
    End Sub

    ''' <summary>
    ''' The flag is set before any step runs, so a second call returns at once, even one made while
    ''' the setup is still running.
    ''' </summary>
    Private Sub Design_anwenden()
        ' Das Design einmalig vornehmen
        If bolDesignAngewendet Then Return
        bolDesignAngewendet = True
        ' Ausgangszustände merken
        bolEinsteigerAn = Einsteiger.An
        ' The order matters: Zeiterfassung locates the E-Rechnungen button by key, and
        ' Icons_setzen runs after both so that table rows naming the new items can find them.
        ERechnungen_Eintraege_anlegen()
        Zeiterfassung_Eintraege_anlegen()
        Icons_setzen()
        Muster_Eintraege_anlegen()
        Adressbuch_Knoepfe_anlegen()
        Gebuehrenliste_einrichten()
        Antragsarten_ZPO_anlegen()
        ' Hauptsymbolleiste: Fluent-Symbole größer, Layout mit mehr Luft
        ToolStripMain.ImageScalingSize = New Size(Px(28), Px(28))
        ToolStripMain.Padding = New Padding(Px(4), Px(2), Px(4), Px(2))
        ToolStripButtonNeu.Margin = New Padding(Px(6), 1, 0, 2)
        ToolStripButtonSpeichern.Margin = New Padding(0, 1, Px(4), 2)
        ToolStripDropDownMuster.Margin = New Padding(Px(14), 1, Px(4), 2)
        toolStripSeparator3.Margin = New Padding(Px(8), 0, 0, 0)
        ToolStripDropDownMuster.DropDown.ImageScalingSize = New Size(Px(22), Px(22))
        ' Beschriftung des linken Baumdiagramms
        lblKategorie.Padding = New Padding(Px(6), 0, 0, 0)
        ' Linker Rand der Auswahlliste
        SplitContainerMain.Panel1.Padding = New Padding(Px(12), Px(12), Px(8), 0)
        ' Kopfleiste des Baumdiagramms
        PanelTreeViewToolStrip.Height = Px(48)
        ToolStripTreeView.Height = Px(36)
        ToolStripTreeView.Padding = New Padding(Px(3))
        ' Baumdiagramm
        tvTreeView.Indent = Px(16)
        tvTreeView.ItemHeight = Px(26)
        ' The list is cleared and refilled, so tree nodes refer to these five images by position 0
        ' to 4 in the order they are added.
        ImageListTreeView.Images.Clear()
        ImageListTreeView.ColorDepth = ColorDepth.Depth32Bit
        ImageListTreeView.ImageSize = New Size(Px(16), Px(16))
        ImageListTreeView.Images.Add(FluentIcon("Ordner", IconArt.Normal, Px(16), False))
        ImageListTreeView.Images.Add(FluentIcon("OrdnerOffen", IconArt.Normal, Px(16), False))
        ImageListTreeView.Images.Add(FluentIcon("Dokument", IconArt.Grau, Px(16), False))
        ImageListTreeView.Images.Add(FluentIcon("DokumentText", IconArt.Normal, Px(16), False))
        ImageListTreeView.Images.Add(FluentIcon("Neu", IconArt.Normal, Px(16), False))
        ' Gemeinsamer Wert: Anzeigebänder aufwerten
        tsGemeinsamerWert.Height = Px(58)
        tsGemeinsamerWert.Padding = New Padding(Px(16), 0, Px(8), 0)
        tslblGemeinsamerWert.Padding = New Padding(0, 0, Px(4), 0)
        tstxtGemeinsamerWert.Margin = New Padding(Px(24), 0, 0, 0)
        tstxtGemeinsamerWert.Size = New Size(Px(120), tstxtGemeinsamerWert.Height)
        ' Mono lays the field out at the preferred width of its text box, i.e. of its text (0 when empty).
        tstxtGemeinsamerWert.TextBox.MinimumSize = New Size(Px(120), 0)
        tslblGemeinsamerWertEuro.Margin = New Padding(Px(2), 0, Px(14), 0)
        ToolStrip_Platzhalter.Margin = New Padding(Px(24), 0, 0, 0)
        tslblUSt.Margin = New Padding(Px(18), 0, 0, 0)
        ' The resize handlers are attached only after the sizes above are set.
        ' Hauptleiste_anpassen is also called once directly, because SizeChanged may not fire
        ' until the next resize.
        Gemeinsamer_Wert_Schalter_aktualisieren(Nothing)
        AddHandler tsGemeinsamerWert.SizeChanged, AddressOf SplitContainerMain_SizeChanged
        AddHandler ToolStripMain.SizeChanged, AddressOf Hauptleiste_anpassen
        Hauptleiste_anpassen()
        USt_anzeigen()
        ts_Rechnung.ImageScalingSize = New Size(Px(22), Px(22))
        lblPflichtverteidigung.Overflow = ToolStripItemOverflow.Never
        AddHandler ts_Rechnung.SizeChanged, AddressOf Platzhalter_Layout
        lblRechnungGesamt.Padding = New Padding(Px(14), Px(5), Px(14), Px(5))
        Empfaenger_leeren()
        Logo_einsetzen(PicBoxLogo, False)
        ' Logo_Layout places the logo inside the area the selection list covers, so matching the
        ' list's background lets it blend in.
        PicBoxLogo.BackColor = lvAuswahl2.BackColor
        Erkennungszeichen_einrichten()
    End Sub

    ''' <summary>
    ''' The two buttons act as a pair of exclusive toggles: exactly one of them is checked after
    ''' every call.
    ''' </summary>
    Private Sub Umschalter_markieren(ByVal bolVerfahrensdaten As Boolean)
        ts_Gebuhr_GebuehrenundAuslagen.Checked = Not bolVerfahrensdaten
        ts_Gebuehr_Verfahrensdaten.Checked = bolVerfahrensdaten
    End Sub

    ''' <summary>
    ''' The list fills the panel below the bar, at least 20 high. The logo sits right-aligned below
    ''' the bar, scaled by the smallest of three factors: a Px(180) height cap, the width left after
    ''' two margins divided by 810, and the height left divided by 796. For example, if 405 is the
    ''' free width and that term is the smallest, the factor is 0.5 and the logo is 405 x 398.
    ''' </summary>
    Private Sub Logo_Layout()
        Dim intRand As Integer = Px(12)
        ' Seitenverhältnis des Logos (810 x 796 Pixel)
        Const sngBreiteLogo As Single = 810
        Const sngHoeheLogo As Single = 796
        With SplitContainerBerechnung.Panel1
            ' Die Liste füllt das Feld unterhalb der Leiste aus
            lvAuswahl2.SetBounds(0, tsGemeinsamerWert.Bottom, .ClientSize.Width, Math.Max(.ClientSize.Height - tsGemeinsamerWert.Bottom, 20))
            ' Das Logo rechtsbündig unter der Leiste setzen; der Faktor hält es proportional
            Dim intObereGrenze As Integer = tsGemeinsamerWert.Bottom + intRand
            Dim sngFaktor As Double = Math.Min(CDbl(Px(180)) / sngHoeheLogo,
                                               Math.Min((.ClientSize.Width - 2 * intRand) / sngBreiteLogo,
                                                        (.ClientSize.Height - intObereGrenze - intRand) / sngHoeheLogo))
            ' When the panel is too small and the factor drops to 0.1 or below, the logo is held
            ' at 81 x 80 and may then extend past the panel.
            If sngFaktor <= 0.1 Then sngFaktor = 0.1
            Dim intBreiteLogo As Integer = CInt(sngBreiteLogo * sngFaktor)
            Dim intHoeheLogo As Integer = CInt(sngHoeheLogo * sngFaktor)
            ' The left edge is clamped at 0, so a logo wider than the panel overflows to the
            ' right, not the left.
            PicBoxLogo.SetBounds(Math.Max(.ClientSize.Width - intBreiteLogo - intRand, 0), intObereGrenze, intBreiteLogo, intHoeheLogo)
            ' Spalten der Auswahlliste an die neue Breite anpassen
            Auswahl_Spalten_anpassen(False)
            ' Den Übersichtstext einsetzen bzw. an die neue Breite anpassen
            Einsteiger_aktualisieren()
        End With
    End Sub

    ''' <summary>
    ''' bolSpaltenAnpassen blocks re-entry: resizing a column or moving the splitter can raise size
    ''' events that lead back here. Finally clears the flag even if an exception occurs. Below
    ''' Px(60) of usable width nothing changes. An empty list only stretches its single column.
    ''' </summary>
    Private Sub Auswahl_Spalten_anpassen(Optional bolHoeheAnpassen As Boolean = False)
        ' Die Spalten der Auswahlliste auf die verfügbare Breite strecken
        If bolSpaltenAnpassen OrElse lvAuswahl2.Columns.Count = 0 Then Return
        Dim intVerfuegbar As Integer = lvAuswahl2.ClientSize.Width - Px(4)
        If intVerfuegbar < Px(60) Then Return
        If lvAuswahl2.Items.Count = 0 Then
            ' Einsteigerhinweis: die eine Spalte voll aufziehen
            If gebuehr.Width <> intVerfuegbar Then gebuehr.Width = intVerfuegbar
            Return
        End If
        bolSpaltenAnpassen = True
        Try
            Auswahl_Spalten_setzen(intVerfuegbar, bolHoeheAnpassen)
        Finally
            bolSpaltenAnpassen = False
        End Try
    End Sub

    ''' <summary>
    ''' The column width comes from the widest item text. In Details view it is the full available
    ''' width. Otherwise it is the larger of that text plus Px(24) and half the width, capped at the
    ''' full width. For example, with 400 available, a 150-wide text and Px(24) giving 24, this is
    ''' max(174, 200) = 200.
    ''' </summary>
    Private Sub Auswahl_Spalten_setzen(ByVal intVerfuegbar As Integer, ByVal bolHoeheAnpassen As Boolean)
        Dim intBreiteGebuehren As Integer = 0
        ' Breite des längsten Postentitels ermitteln
        For intEintrag As Integer = 0 To lvAuswahl2.Items.Count - 1
            Dim lviEintrag As ListViewItem = lvAuswahl2.Items(intEintrag)
            If lviEintrag Is Nothing Then Continue For
            intBreiteGebuehren = Math.Max(intBreiteGebuehren, TextRenderer.MeasureText(lviEintrag.Text, lvAuswahl2.Font).Width)
        Next intEintrag
        ' This is zero only when every item's text measures zero wide, and then the column widths
        ' are left unchanged.
        If intBreiteGebuehren = 0 Then Return
        Dim bolDetails As Boolean = (lvAuswahl2.View = View.Details)
        Dim intSpalten As Integer = If(bolDetails, intVerfuegbar, Math.Min(Math.Max(intBreiteGebuehren + Px(24), intVerfuegbar \ 2), intVerfuegbar))
        If gebuehr.Width <> intSpalten Then gebuehr.Width = intSpalten
        If bolHoeheAnpassen Then
            ' List views get 1 or 2 columns, from available width divided by column width.
            ' Continuing the example, 400 \ 200 = 2 columns, and 5 items need Ceiling(2.5) = 3
            ' rows of the first item's height, plus Px(6), minus the current client height.
            Dim intSpaltenZahl As Integer = If(bolDetails, 1, Math.Max(1, Math.Min(2, intVerfuegbar \ intSpalten)))
            Dim intBenoetigt As Integer = CInt(Math.Ceiling(lvAuswahl2.Items.Count / intSpaltenZahl)) * lvAuswahl2.GetItemRect(0).Height + Px(6) - lvAuswahl2.ClientSize.Height
            If intBenoetigt > 0 Then
                ' Fehlenden Einträgen durch ein vergrößertes Auswahlfeld Raum geben
                Dim intMaxDistance As Integer = SplitContainerBerechnung.Height - SplitContainerBerechnung.SplitterWidth - Px(290)
                Dim intNeueDistance As Integer = Math.Min(SplitContainerBerechnung.SplitterDistance + intBenoetigt, intMaxDistance)
                If intNeueDistance > SplitContainerBerechnung.SplitterDistance Then SplitContainerBerechnung.SplitterDistance = intNeueDistance
            End If
        End If
    End Sub

    ''' <summary>
    ''' Berechnung_Layout runs before Logo_Layout, and the expense panel is kept 24 pixels narrower
    ''' than the calculation panel.
    ''' </summary>
    Private Sub SplitContainerBerechnung_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitContainerBerechnung.SizeChanged
        Berechnung_Layout()
        Logo_Layout()
        panelAuslagen.Width = PanelBerechnung.Width - 24
    End Sub

    ''' <summary>
    ''' Band mit dem gemeinsamen Wert an die neue Breite anpassen
    ''' </summary>
    Private Sub SplitContainerMain_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Band_anpassen()
    End Sub

    ''' <summary>
    ''' Rechnungsleiste an die neue Breite anpassen
    ''' </summary>
    Private Sub Platzhalter_Layout(ByVal sender As Object, ByVal e As EventArgs)
        Rechnungsleiste_anpassen()
    End Sub

    ' Auslagen berechnen
    Private Sub Auslagen_ermitteln(ByRef itemText As String)
        ' Every frame is hidden first, then each one whose marker text occurs in itemText is
        ' shown. All frames share the same top-left point, so if several markers match they
        ' overlap, and the last Focus call decides which field has focus.
        fr7000.Visible = False
        fr7000_2.Visible = False
        fr7001_7002.Visible = False
        fr7003_7006.Visible = False
        fr7007.Visible = False
        frAuslagen_Sonstige.Visible = False
        frBegruendungAuslagen.Visible = False
        frVorschuesse.Visible = False
        frVerguetungsvereinbarung.Visible = False
        Berechnung_Layout()
        panelAuslagen.Width = PanelBerechnung.Width - 24
        panelAuslagen.Visible = True
        Dim ptPoint As New Point(Px(8), Px(8))
        ' InStr returns the 1-based position of the marker and 0 when it is absent, so any
        ' occurrence of the marker matches, even one inside a longer text.
        If InStr(itemText, "7000 - Nr.1") > 0 Then
            fr7000.Location = ptPoint
            fr7000.Visible = True
            txt7000_1a.Focus()
        End If
        If InStr(itemText, "7000 - Nr.2") > 0 Then
            ' Dokumentenpauschale Nr. 2
            fr7000_2.Location = ptPoint
            fr7000_2.Visible = True
            txt7000_2.Focus()
        End If
        If InStr(itemText, "7001") > 0 Then
            fr7001_7002.Location = ptPoint
            fr7001_7002.Visible = True
            txt7001.Focus()
        End If
        If InStr(itemText, "7003") > 0 Then
            fr7003_7006.Location = ptPoint
            fr7003_7006.Visible = True
            txt7003_km.Focus()
        End If
        If InStr(itemText, "7007") > 0 Then
            fr7007.Location = ptPoint
            fr7007.Visible = True
            txt7007_Betrag.Focus()
        End If
        If InStr(itemText, "steuerpflichtig") > 0 Then
            frAuslagen_Sonstige.Location = ptPoint
            frAuslagen_Sonstige.Visible = True
            txtSonstigeAuslagen_Steuerpflichtig_Betrag.Focus()
        End If
        If InStr(itemText, "Begründung") > 0 Then
            frBegruendungAuslagen.Location = ptPoint
            frBegruendungAuslagen.Visible = True
            txtBegruendungAuslagen.Focus()
        End If
        ' This branch collapses the selection panel, re-runs the layout for the enlarged area, and
        ' leaves a single disabled entry in the list.
        If InStr(itemText, "Vorschüsse") > 0 Then
            frVorschuesse.Location = New Point(Px(8), Px(8))
            frVorschuesse.Visible = True
            Vorschuss_Vorschlag_anzeigen()
            Vorschuss_Spalten_anpassen()
            ' The VAT rate is only suggested when no advance is selected and the fee option is
            ' checked. The "0.##" format drops trailing zeros, so a rate of 19 is shown as 19.
            If lvVorschuss.SelectedItems.Count = 0 AndAlso optVorschuss_Verguetung.Checked Then txtVorschuss_Satz.Text = Format(dblUmsatzsteuersatz, "0.##")
            SplitContainerBerechnung.Panel1Collapsed = True
            Berechnung_Layout()
            lvAuswahl2.Items.Add("Vorschüsse")
            lvAuswahl2.Enabled = False
            txtVorschuss_Bezeichnung.Focus()
        End If
        ' Verguetungskarte_anpassen runs once before the panel collapses and once after
        ' Berechnung_Layout, so the card fits the final layout.
        If InStr(itemText, "Vergütungsvereinbarung") > 0 Then
            frVerguetungsvereinbarung.Location = ptPoint
            frVerguetungsvereinbarung.Visible = True
            Taetigkeiten_anzeigen()
            Stundensatz_vorschlagen()
            Verguetungskarte_anpassen()
            Zeitverguetung_Spalten_anpassen()
            VereinbarteAuslagen_Spalten_anpassen()
            Hinweistext_setzen(txtVereinbarung_Bezeichnung, "z. B. vom 12.10.2026")
            Hinweistext_setzen(txtVereinbarteAuslagen_Bezeichnung, "z. B. gesondert vereinbarte Kilometer- oder Dokumentenpauschale")
            hwZeitnachweis.Hinweistitel = modZeitverguetung.HinweisZeitnachweisTitel
            hwZeitnachweis.Hinweistext = modZeitverguetung.HinweisZeitnachweis
            SplitContainerBerechnung.Panel1Collapsed = True
            Berechnung_Layout()
            Verguetungskarte_anpassen()
            lvAuswahl2.Items.Add("Vergütungsvereinbarung")
            lvAuswahl2.Enabled = False
            txtZeitverguetung_Beschreibung.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Every copy-count box, black or colour, calls the shared check with itself when focus leaves
    ''' it.
    ''' </summary>
    Private Sub txt7000_1a_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txt7000_1a.Leave
        Kopieauslagen_pruefen(txt7000_1a)
    End Sub

    Private Sub txt7000_1d_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txt7000_1d.Leave
        Kopieauslagen_pruefen(txt7000_1d)
    End Sub

    Private Sub txt7000_1a_farbig_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txt7000_1a_farbig.Leave
        Kopieauslagen_pruefen(txt7000_1a_farbig)
    End Sub

    Private Sub txt7000_1d_farbig_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txt7000_1d_farbig.Leave
        Kopieauslagen_pruefen(txt7000_1d_farbig)
    End Sub

    ''' <summary>
    ''' An empty box is set to 0 first, and the value is then rounded and written back. Non-numeric
    ''' text is reset to 0 with a message, the focus goes back to the box, and nothing is written.
    ''' Otherwise Kopieauslagen_schreiben runs, after any hint.
    ''' </summary>
    Private Sub Kopieauslagen_pruefen(ByVal TB_Name As TextBox)
        If TB_Name.Text = "" Then TB_Name.Text = 0
        Dim strName As String = TB_Name.Text
        Kopiezahl_pruefen(strName)
        TB_Name.Text = strName
        If Not IsNumeric(strName) Then
            MsgBox("Hier ist nur die Eingabe von Zahlen zulässig.", MsgBoxStyle.Information, "QuanoBex RVG premium: Kopiekosten")
            TB_Name.Text = 0
            TB_Name.Focus()
        Else
            ' For the b and c rows the black and colour counts are added, and a hint appears when
            ' the total is 100 or less. For example, 60 + 40 shows it, while 60 + 41 does not.
            ' Either way the values are still written.
            If TB_Name.Name = "txt7000_1b" Or TB_Name.Name = "txt7000_1b_farbig" Then
                If (CInt(txt7000_1b_farbig.Text) + CInt(txt7000_1b.Text)) <= 100 Then
                    MsgBox("HINWEIS: Die Dokumentenpauschale entsteht nur, wenn hier (ggf.zusammen mit Farbkopien) mehr als 100 Kopien angesetzt werden.", MsgBoxStyle.Information, "QuanoBex RVG premium: Kopiekosten")
                End If
            End If
            If TB_Name.Name = "txt7000_1c" Or TB_Name.Name = "txt7000_1c_farbig" Then
                If (CInt(txt7000_1c_farbig.Text) + CInt(txt7000_1c.Text)) <= 100 Then
                    MsgBox("HINWEIS: Die Dokumentenpauschale entsteht nur, wenn hier (ggf.zusammen mit Farbkopien) mehr als 100 Kopien angesetzt werden.", MsgBoxStyle.Information, "QuanoBex RVG premium: Kopiekosten")
                End If
            End If
            Kopieauslagen_schreiben()
        End If
    End Sub

    Private Sub txt7000_1b_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txt7000_1b.Leave
        Kopieauslagen_pruefen(txt7000_1b)
    End Sub

    Private Sub txt7000_1c_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txt7000_1c.Leave
        Kopieauslagen_pruefen(txt7000_1c)
    End Sub

    Private Sub txt7000_1b_farbig_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txt7000_1b_farbig.Leave
        Kopieauslagen_pruefen(txt7000_1b_farbig)
    End Sub

    Private Sub txt7000_1c_farbig_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txt7000_1c_farbig.Leave
        Kopieauslagen_pruefen(txt7000_1c_farbig)
    End Sub

    'Kopien prüfen bzw. anpassen
    Private Sub Kopiezahl_pruefen(ByRef Zahl As String)
        ' The value is parsed in the current culture and rounded to two decimals, with halves
        ' rounded away from zero. Assigning the Double back to the string gives its shortest form,
        ' so with German settings "3,456" becomes "3,46" and "5,0" becomes "5". Non-numeric text
        ' is left as it is for the caller to reject.
        If IsNumeric(Zahl) Then
            Zahl = Math.Round(CDbl(Zahl), 2, MidpointRounding.AwayFromZero)
        End If
    End Sub

End Class
