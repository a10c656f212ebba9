' Main window of a time-tracking tool. On the left is a list of procedures (Verfahren); clicking a
' row's first column starts or stops a running time for the current person. On the right are the
' running clock, the entries of the selected procedure and buttons to add, edit, delete,
' reactivate and export entries. All reads come from the clsZeitStand in stand, which Stand_lesen
' reloads from strOrdner; every change goes through journal, after which Neu_lesen reloads stand
' and rebuilds lists, clock and beginner cards. A one-second timer drives the clock,
' self-minimizing and a re-read every 30 ticks, while objOffen carries a stopped entry from
' Taetigkeit_abfragen to Übernehmen or Verwerfen.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

<System.ComponentModel.DesignerCategory("Code")>
Public Class frmZeiterfassung
    Inherits Form
    Implements IMessageFilter

    Private Const TITEL As String = "ZalsaZo"

    ''' <summary>
    ''' Every write goes through this object. Its BeiFehler callback is Speicherfehler, so a failed
    ''' save ends up in the retry dialog of this form.
    ''' </summary>
    Private ReadOnly journal As clsZeitJournal
    ''' <summary>
    ''' Last snapshot read from the folder. It is replaced only when the folder answers, so after a
    ''' failed read the form keeps showing the previous state. It is first set by Neu_lesen at the
    ''' end of the constructor.
    ''' </summary>
    Private stand As clsZeitStand
    ''' <summary>
    ''' Id of the procedure whose entries are shown on the right; an empty string means none.
    ''' Liste_fuellen re-selects the row with this id after each rebuild, and Gewaehltes_Verfahren,
    ''' Nachtragen and the Excel export work from this id rather than from the list selection.
    ''' </summary>
    Private strAuswahl As String = ""
    ''' <summary>
    ''' Entry whose activity is being asked for in pnlTaetigkeit. Only Übernehmen and Verwerfen
    ''' clear it, and both return at once while it is Nothing.
    ''' </summary>
    Private objOffen As clsZeitEintrag

    Private ReadOnly txtSuche As New TextBox
    Private ReadOnly cboSortierung As New ComboBox
    Private ReadOnly btnNeu As New LawSchaltflaeche
    Private ReadOnly btnAendern As New LawSchaltflaeche
    Private ReadOnly btnVerfahrenLoeschen As New LawSchaltflaeche
    Private ReadOnly btnNachtragen As New LawSchaltflaeche
    Private ReadOnly btnBearbeiten As New LawSchaltflaeche
    Private ReadOnly btnEintragLoeschen As New LawSchaltflaeche
    Private ReadOnly btnAktivieren As New LawSchaltflaeche
    Private ReadOnly btnExcel As New LawSchaltflaeche
    Private ReadOnly btnSchliessen As New LawSchaltflaeche
    Private ReadOnly lblStatus As New Label
    Private ReadOnly lblOrdner As New Label
    ''' <summary>
    ''' Small window shown while the main window is minimized and a time runs; its Oeffnen and
    ''' ZeitBeenden events are handled further down.
    ''' </summary>
    Private WithEvents frmKlein As New frmMini
    Private ReadOnly lvVerfahren As New ListView
    Private ReadOnly txtPerson As New TextBox
    Private ReadOnly lblLaufend As New Label
    Private ReadOnly lblUhr As New Label
    Private ReadOnly pnlTaetigkeit As New Panel
    Private ReadOnly lblEintrag As New Label
    Private ReadOnly cboTaetigkeit As New ComboBox
    Private ReadOnly cboSatz As New ComboBox
    Private ReadOnly btnUebernehmen As New LawSchaltflaeche
    Private ReadOnly btnVerwerfen As New LawSchaltflaeche
    Private ReadOnly lvEintraege As New ListView
    ''' <summary>
    ''' One-second tick for the clock, self-minimizing and the periodic re-read in tmr_Tick.
    ''' </summary>
    Private WithEvents tmr As New Timer With {.Interval = 1000}
    ''' <summary>
    ''' Counts ticks since the last periodic re-read; it is reset only when the re-read actually
    ''' happens.
    ''' </summary>
    Private intTakte As Integer
    Private ReadOnly picVerkleinern As New PictureBox
    Private ReadOnly lblVerkleinern As New Label
    Private ReadOnly picRVG As New PictureBox
    Private ReadOnly lblRVG As New Label

    ''' <summary>
    ''' Drives three colour changes of cboTaetigkeit after the activity panel opens; see
    ''' tmrBlinken_Tick.
    ''' </summary>
    Private WithEvents tmrBlinken As New Timer With {.Interval = 300}
    Private intBlinken As Integer
    Private ReadOnly lblPerson As New Label With {.Text = "Person", .ForeColor = Farbe.Nebentext}
    ''' <summary>
    ''' UTC time of the last keyboard or mouse message seen by PreFilterMessage or of the last
    ''' restore from the small window; Selbst_verkleinern measures the idle time from here.
    ''' </summary>
    Private datLetzteEingabe As Date = Date.UtcNow

    Private Shared ReadOnly BLINKFARBE As Color = Color.FromArgb(255, 217, 102)

    ''' <summary>
    ''' Scales a layout size given for 100 % display scaling by DpiFaktor, truncating toward an
    ''' integer. For example, with a factor of 1.5, P(470) gives 705. Every size and position in
    ''' this form goes through it, because automatic scaling is switched off.
    ''' </summary>
    Private Function P(ByVal n As Integer) As Integer
        Return CInt(n * DpiFaktor)
    End Function


    ''' <summary>
    ''' Builds the whole layout in code, wires the handlers, reads the folder once and starts the
    ''' clock timer. The order of the Controls.Add calls matters, because docked controls are laid
    ''' out from the last added to the first.
    ''' </summary>
    Public Sub New()
        journal = New clsZeitJournal(strOrdner, Environment.UserName) With {.BeiFehler = AddressOf Speicherfehler}
        Text = TITEL
        Font = New Drawing.Font("Segoe UI", 9.0!)
        ' With automatic scaling off, the P() factor is the only source of DPI scaling, so a size
        ' written without P() will not scale.
        AutoScaleMode = AutoScaleMode.None
        BackColor = Farbe.Grund
        ClientSize = New Size(P(1070), P(780))
        ' The minimum height is capped at the working area height, so a small screen can still
        ' show the whole window.
        MinimumSize = New Size(P(1060),
                               Math.Min(P(780), Screen.PrimaryScreen.WorkingArea.Height))
        StartPosition = FormStartPosition.CenterScreen
        If Programmsymbol() IsNot Nothing Then Icon = Programmsymbol()

        Dim pnlLinks As New Panel With {.Dock = DockStyle.Left, .Width = P(470), .Padding = New Padding(P(12))}
        Dim pnlRest As New Panel With {.Dock = DockStyle.Fill, .Padding = New Padding(P(4), P(12), P(12), P(12))}

        Dim pnlSuche As New Panel With {.Dock = DockStyle.Top, .Height = P(96)}
        txtSuche.BorderStyle = BorderStyle.FixedSingle
        txtSuche.SetBounds(0, 0, P(270), P(24))
        cboSortierung.DropDownStyle = ComboBoxStyle.DropDownList
        cboSortierung.Items.AddRange({"Zuletzt", "Mandant", "Zeichen"})
        cboSortierung.SelectedIndex = 0
        cboSortierung.SetBounds(P(280), 0, P(166), P(24))
        btnNeu.Text = "Neues Verfahren"
        btnNeu.Hauptschaltflaeche = True
        btnNeu.SetBounds(0, P(32), P(146), P(32))
        btnAendern.Text = "Ändern"
        btnAendern.SetBounds(P(154), P(32), P(146), P(32))
        btnVerfahrenLoeschen.Text = "Löschen"
        btnVerfahrenLoeschen.SetBounds(P(308), P(32), P(138), P(32))
        Dim lblHinweisListe As New Label With {
            .Text = "▶ startet die Zeit, ■ beendet sie. Klick auf die Zeile öffnet das Verfahren.",
            .ForeColor = Farbe.Nebentext
        }
        lblHinweisListe.SetBounds(0, P(70), P(446), P(22))
        pnlSuche.Controls.AddRange({txtSuche, cboSortierung, btnNeu, btnAendern, btnVerfahrenLoeschen, lblHinweisListe})

        lvVerfahren.Dock = DockStyle.Fill
        lvVerfahren.View = View.Details
        lvVerfahren.FullRowSelect = True
        lvVerfahren.HideSelection = False
        lvVerfahren.MultiSelect = False
        lvVerfahren.BorderStyle = BorderStyle.FixedSingle
        lvVerfahren.SmallImageList = Symbole()
        lvVerfahren.Columns.Add("", P(44))
        lvVerfahren.Columns.Add("Zeichen", P(110))
        lvVerfahren.Columns.Add("Mandant", P(190))
        lvVerfahren.Columns.Add("Zuletzt", P(90))
        ' lvVerfahren is added before pnlSuche, so the top panel is docked first and the Fill list
        ' takes the space left below it.
        pnlLinks.Controls.Add(lvVerfahren)
        pnlLinks.Controls.Add(pnlSuche)

        Dim pnlKopf As New LawRahmen With {.Dock = DockStyle.Top, .Height = P(116), .Text = "Laufende Zeit"}
        lblLaufend.SetBounds(P(16), P(36), P(360), P(22))
        lblUhr.Font = New Drawing.Font("Segoe UI Semibold", 20.0!)
        lblUhr.ForeColor = Farbe.Akzent
        lblUhr.SetBounds(P(16), P(58), P(200), P(44))
        lblPerson.SetBounds(P(330), P(12), P(50), P(22))
        txtPerson.BorderStyle = BorderStyle.FixedSingle
        txtPerson.SetBounds(P(384), P(10), P(130), P(23))
        ' Person is read and written outside this form; txtPerson shows it, and Personenname falls
        ' back to the Windows user name when the box is blank.
        txtPerson.Text = Person

        picVerkleinern.SizeMode = PictureBoxSizeMode.Zoom
        picVerkleinern.Image = frmMini.Symbol(P(48), "quanobex-zeit.ico")
        picVerkleinern.Cursor = Cursors.Hand
        picVerkleinern.Size = New Size(P(48), P(48))
        lblVerkleinern.Text = "verkleinern ..."
        lblVerkleinern.ForeColor = Farbe.Akzent
        lblVerkleinern.Cursor = Cursors.Hand
        lblVerkleinern.TextAlign = ContentAlignment.MiddleRight
        lblVerkleinern.Size = New Size(P(100), P(22))
        picRVG.SizeMode = PictureBoxSizeMode.Zoom
        picRVG.Image = frmMini.Symbol(P(48), "quanobex.ico")
        picRVG.Cursor = Cursors.Hand
        picRVG.Size = New Size(P(48), P(48))
        lblRVG.Text = "RVG premium ..."
        lblRVG.ForeColor = Farbe.Akzent
        lblRVG.Cursor = Cursors.Hand
        lblRVG.TextAlign = ContentAlignment.MiddleRight
        lblRVG.Size = New Size(P(104), P(22))
        AddHandler picRVG.Click, AddressOf RVG_oeffnen
        AddHandler lblRVG.Click, AddressOf RVG_oeffnen
        pnlKopf.Controls.AddRange({lblLaufend, lblUhr, lblPerson, txtPerson,
                                   picVerkleinern, lblVerkleinern, picRVG, lblRVG})
        ' Right-aligned controls in the header are placed from the panel width on every resize;
        ' see Kopf_ausrichten.
        AddHandler pnlKopf.Resize, Sub() Kopf_ausrichten(pnlKopf)

        AddHandler pnlTaetigkeit.Resize, AddressOf Taetigkeit_ausrichten
        ' Column 2 (Tätigkeit here, Mandant in lvVerfahren) absorbs the spare width whenever the
        ' list's client area changes.
        AddHandler lvEintraege.ClientSizeChanged, Sub() Spalte_anpassen(lvEintraege, 2)
        AddHandler lvVerfahren.ClientSizeChanged, Sub() Spalte_anpassen(lvVerfahren, 2)
        AddHandler picVerkleinern.Click, Sub() WindowState = FormWindowState.Minimized
        AddHandler lblVerkleinern.Click, Sub() WindowState = FormWindowState.Minimized
        pnlTaetigkeit.Dock = DockStyle.Top
        pnlTaetigkeit.Height = P(116)
        pnlTaetigkeit.Visible = False
        lblEintrag.Font = New Drawing.Font("Segoe UI Semibold", 9.0!)
        lblEintrag.SetBounds(0, P(10), P(520), P(22))
        Dim lblEintragTaet As New Label With {.Text = "Tätigkeit", .ForeColor = Farbe.Nebentext}
        lblEintragTaet.SetBounds(0, P(39), P(80), P(22))
        cboTaetigkeit.SetBounds(P(84), P(36), P(430), P(24))
        cboTaetigkeit.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cboTaetigkeit.AutoCompleteSource = AutoCompleteSource.ListItems
        Dim lblEintragSatz As New Label With {.Text = "Stundensatz", .ForeColor = Farbe.Nebentext}
        lblEintragSatz.SetBounds(0, P(75), P(80), P(22))
        cboSatz.SetBounds(P(84), P(72), P(110), P(24))
        btnUebernehmen.Text = "Übernehmen"
        btnUebernehmen.Hauptschaltflaeche = True
        btnUebernehmen.SetBounds(P(394), P(68), P(120), P(32))
        btnVerwerfen.Text = "Verwerfen"
        btnVerwerfen.SetBounds(P(266), P(68), P(120), P(32))
        pnlTaetigkeit.Controls.AddRange({lblEintrag, lblEintragTaet, cboTaetigkeit, lblEintragSatz, cboSatz, btnVerwerfen, btnUebernehmen})

        lvEintraege.Dock = DockStyle.Fill
        lvEintraege.View = View.Details
        lvEintraege.FullRowSelect = True
        lvEintraege.MultiSelect = False
        lvEintraege.HideSelection = False
        lvEintraege.BorderStyle = BorderStyle.FixedSingle
        lvEintraege.Columns.Add("Datum", P(80))
        lvEintraege.Columns.Add("Person", P(80))
        lvEintraege.Columns.Add("Tätigkeit", P(190))
        lvEintraege.Columns.Add("Dauer", P(50), HorizontalAlignment.Right)
        lvEintraege.Columns.Add("Betrag", P(70), HorizontalAlignment.Right)

        Dim pnlAktionen As New Panel With {.Dock = DockStyle.Bottom, .Height = P(68)}
        lblStatus.ForeColor = Farbe.Nebentext
        lblStatus.SetBounds(0, P(4), P(470), P(22))
        btnNachtragen.Text = "Nachtragen"
        btnNachtragen.SetBounds(0, P(30), P(84), P(32))
        btnBearbeiten.Text = "Bearbeiten"
        btnBearbeiten.SetBounds(P(90), P(30), P(84), P(32))
        btnEintragLoeschen.Text = "Löschen"
        btnEintragLoeschen.SetBounds(P(180), P(30), P(70), P(32))
        btnExcel.Text = "Excel-Export"
        btnExcel.SetBounds(P(256), P(30), P(90), P(32))
        btnAktivieren.Text = "Tätigkeit wieder aktivieren"
        btnAktivieren.SetBounds(P(352), P(30), P(172), P(32))
        btnAktivieren.Visible = False
        btnSchliessen.Text = "Schließen"
        btnSchliessen.Size = New Size(P(100), P(32))
        AddHandler btnSchliessen.Click, Sub() Close()
        AddHandler pnlAktionen.Resize, Sub() Schliessen_anordnen(pnlAktionen)
        AddHandler btnAktivieren.VisibleChanged, Sub() Schliessen_anordnen(pnlAktionen)
        pnlAktionen.Controls.AddRange({lblStatus, btnNachtragen, btnBearbeiten,
                                       btnEintragLoeschen, btnExcel, btnAktivieren, btnSchliessen})

        ' Within pnlRest, pnlKopf is added last and is therefore docked first at the very top. The
        ' hidden pnlTaetigkeit docks below it, pnlAktionen docks at the bottom, and lvEintraege,
        ' added first, fills the rest.
        pnlRest.Controls.Add(lvEintraege)
        pnlRest.Controls.Add(pnlAktionen)
        pnlRest.Controls.Add(pnlTaetigkeit)
        pnlRest.Controls.Add(pnlKopf)
        Controls.Add(pnlRest)
        ' pnlLinks docks left inside the form and pnlRest fills the remainder. The banner and the
        ' vertical band added afterwards are docked before both: the band runs along the whole
        ' left edge and the banner spans the top to the right of it.
        Controls.Add(pnlLinks)

        lblOrdner.Dock = DockStyle.Top
        lblOrdner.Height = P(30)
        lblOrdner.Padding = New Padding(P(12), 0, P(12), 0)
        lblOrdner.TextAlign = ContentAlignment.MiddleLeft
        lblOrdner.AutoEllipsis = True
        lblOrdner.BackColor = Farbe.TonRot
        lblOrdner.ForeColor = Farbe.Rot
        ' The banner appears only while the folder cannot be read; Stand_lesen hides it again
        ' after the next successful read, which the timer tries every 30 ticks.
        lblOrdner.Text = "Ordner nicht erreichbar: " & strOrdner & " - bitte prüfen Sie die Verbindung. Neuer Versuch alle 30 Sekunden."
        lblOrdner.Visible = False
        Controls.Add(lblOrdner)

        Controls.Add(New LawFensterband With {.Dock = DockStyle.Left, .Width = P(30), .Wort1 = "Zeit", .Wort2 = "erfassung", .Versatz1 = -39.0!, .Versatz2 = 20.0!})
        ' Enter triggers Übernehmen anywhere in the form; when no entry is waiting for its
        ' activity, the click handler returns without effect.
        AcceptButton = btnUebernehmen
        Hinweistext_setzen(txtSuche, "Suche nach Zeichen oder Mandant")
        cboTaetigkeit.Items.AddRange(Taetigkeiten().Cast(Of Object).ToArray())

        AddHandler txtSuche.TextChanged, AddressOf Liste_fuellen
        AddHandler cboSortierung.SelectedIndexChanged, AddressOf Liste_fuellen
        AddHandler lvVerfahren.ColumnClick,
            Sub(s, e)
                ' Maps a clicked header to a sort mode: column 1 (Zeichen) to index 2, column 2
                ' (Mandant) to index 1, and column 3 (Zuletzt) to index 0. Changing SelectedIndex
                ' raises SelectedIndexChanged, which rebuilds the list; a click on the icon column
                ' does nothing.
                If e.Column > 0 Then cboSortierung.SelectedIndex = If(e.Column = 1, 2, If(e.Column = 2, 1, 0))
            End Sub
        AddHandler lvVerfahren.MouseClick, AddressOf lvVerfahren_MouseClick
        AddHandler lvVerfahren.MouseMove,
            Sub(s, e)
                ' The hand cursor appears only over the icon column of an existing row, the area
                ' where a left click starts or stops time.
                lvVerfahren.Cursor = If(e.X < lvVerfahren.Columns(0).Width AndAlso lvVerfahren.HitTest(e.Location).Item IsNot Nothing,
                                        Cursors.Hand, Cursors.Default)
            End Sub
        AddHandler btnNeu.Click, AddressOf btnNeu_Click
        AddHandler btnExcel.Click, AddressOf btnExcel_Click
        AddHandler btnAendern.Click, AddressOf btnAendern_Click
        AddHandler btnUebernehmen.Click, AddressOf btnUebernehmen_Click
        AddHandler btnVerwerfen.Click, AddressOf btnVerwerfen_Click
        AddHandler lvVerfahren.MouseDoubleClick,
            Sub(s, e)
                ' A double click opens the edit dialog only outside the icon column, so a double
                ' click on ▶ does not also open the procedure.
                If e.X >= lvVerfahren.Columns(0).Width AndAlso lvVerfahren.HitTest(e.Location).Item IsNot Nothing Then btnAendern_Click(s, e)
            End Sub
        AddHandler btnVerfahrenLoeschen.Click, AddressOf btnVerfahrenLoeschen_Click
        AddHandler btnNachtragen.Click, AddressOf btnNachtragen_Click
        AddHandler btnBearbeiten.Click, AddressOf btnBearbeiten_Click
        AddHandler btnEintragLoeschen.Click, AddressOf btnEintragLoeschen_Click
        AddHandler btnAktivieren.Click, AddressOf btnAktivieren_Click
        AddHandler lvEintraege.SelectedIndexChanged, AddressOf Status_zeigen
        AddHandler lvEintraege.DoubleClick, AddressOf btnBearbeiten_Click
        AddHandler txtPerson.Leave,
            Sub()
                ' A blank person box is not stored; Personenname then uses the Windows user name
                ' for this session.
                If txtPerson.Text.Trim <> "" Then Person = txtPerson.Text.Trim
            End Sub
        ' Both cards start hidden and are brought in front of the docked panels so they can float
        ' over any control they point at.
        karte.Visible = False
        karteAnlegen.Visible = False
        Controls.Add(karte)
        Controls.Add(karteAnlegen)
        karte.BringToFront()
        karteAnlegen.BringToFront()
        bolEinsteigerAn = Einsteiger.An
        AddHandler Me.Resize, AddressOf Einsteiger_aktualisieren
        ' Posted rather than called directly so the cards are placed after the first layout has
        ' settled and the control rectangles are final.
        AddHandler Me.Shown, Sub() BeginInvoke(New MethodInvoker(AddressOf Einsteiger_aktualisieren))

        ' The first read must happen before the message filter and timer run, because their
        ' handlers use stand without a null check.
        Neu_lesen()
        ' The filter sees messages for all windows of the application thread, not only this form,
        ' so input in dialogs also counts as activity.
        Application.AddMessageFilter(Me)
        tmr.Start()
    End Sub

#Region "Einsteiger-Modus"

    Private WithEvents karte As New LawSchrittkarte
    Private ReadOnly karteAnlegen As New LawSchrittkarte
    Private bolEinsteigerAn As Boolean
    ''' <summary>
    ''' Set when the user closes a card; it hides the beginner mode until the form is recreated
    ''' without changing bolEinsteigerAn.
    ''' </summary>
    Private bolEinsteigerSitzungAus As Boolean
    ''' <summary>
    ''' Set after an activity is taken over; it makes step 5 the current step until the pass is
    ''' finished.
    ''' </summary>
    Private bolEinsteigerUebernommen As Boolean
    ''' <summary>
    ''' Set once a pass has reached step 5 and been finished; afterwards Einsteiger_Schritt always
    ''' returns 0 for this form.
    ''' </summary>
    Private bolEinsteigerFertig As Boolean
    ''' <summary>
    ''' Number of damaged journal lines already reported, so the same damage is shown only once.
    ''' </summary>
    Private intGemeldeteZeilen As Integer

    ''' <summary>
    ''' Chooses the beginner step from the current state: 0 means no card. The checks run from the
    ''' most specific to the most general, so an open activity panel (4) wins over a running time
    ''' (3), which wins over a finished takeover (5). After those come an empty procedure list (1)
    ''' and a non-empty visible list (2).
    ''' </summary>
    Private Function Einsteiger_Schritt() As Integer
        ' No card while the mode is off, closed for this session or finished, or before the first
        ' read.
        If Not bolEinsteigerAn OrElse bolEinsteigerSitzungAus OrElse bolEinsteigerFertig OrElse stand Is Nothing Then Return 0
        If WindowState = FormWindowState.Minimized Then Return 0
        ' While the activity panel is open, a time is no longer running for this person.
        If pnlTaetigkeit.Visible Then Return 4
        If stand.Laufender_Eintrag(Personenname) IsNot Nothing Then Return 3
        If bolEinsteigerUebernommen Then Return 5
        If stand.Verfahren.Count = 0 Then Return 1
        If lvVerfahren.Items.Count > 0 Then Return 2
        Return 0
    End Function

    ''' <summary>
    ''' Converts a control's client area to coordinates of this form, so cards can be placed
    ''' relative to controls nested inside panels.
    ''' </summary>
    Private Function Im_Fenster(ctl As Control) As Rectangle
        Return RectangleToClient(ctl.RectangleToScreen(ctl.ClientRectangle))
    End Function

    ''' <summary>
    ''' Picks the row a step card points at. For step 3 it prefers the running row, recognisable by
    ''' image index 1 set in Liste_fuellen. Otherwise it takes the selected row, then the first
    ''' visible row, then the first row; with an empty list it returns Nothing.
    ''' </summary>
    Private Function Einsteiger_Zeile(bolLaufend As Boolean) As ListViewItem
        Dim itmZeichnen As ListViewItem
        If bolLaufend Then
            For Each itm As ListViewItem In lvVerfahren.Items
                If itm.ImageIndex = 1 Then Return itm
            Next
        End If
        If lvVerfahren.SelectedItems.Count > 0 Then Return lvVerfahren.SelectedItems(0)
        itmZeichnen = lvVerfahren.TopItem
        If itmZeichnen IsNot Nothing Then Return itmZeichnen
        Return If(lvVerfahren.Items.Count > 0, lvVerfahren.Items(0), Nothing)
    End Function

    ''' <summary>
    ''' Shows, hides and places the step cards for the current step. It runs after each re-read, on
    ''' every resize and once after the form is shown.
    ''' </summary>
    Private Sub Einsteiger_aktualisieren()
        ' Control rectangles and handles are meaningless before the window exists; this method is
        ' also reached from Resize, which can fire during construction.
        If Not Me.IsHandleCreated Then Return
        Dim intSchritt = Einsteiger_Schritt()
        ' The second card belongs only to step 2, so it is hidden first and shown again only in
        ' that branch.
        karteAnlegen.Visible = False
        If intSchritt = 0 Then
            karte.Visible = False
            Return
        End If
        karte.Nummer = intSchritt
        karte.Aktiv = True
        karte.BeendenAnzeigen = True
        Select Case intSchritt
            Case 1
                karte.Titel = "Verfahren anlegen"
                karte.Beschreibung = "Mit Neues Verfahren. Zeichen und Mandant lassen sich in Ihren Rechnungen und im Adressbuch suchen."
                Dim balken = Im_Fenster(btnNeu)
                karte.Pfeil = LawSchrittkarte.Pfeilrichtung.Oben
                karte.Anpassen(P(380))
                ' Points the upward arrow at the middle of btnNeu, whose left edge is also the
                ' card's left edge.
                karte.PfeilVersatz = balken.Width \ 2
                karte.Location = New Point(balken.Left, balken.Bottom + P(2))
            Case 2, 3
                Dim zeile = Einsteiger_Zeile(intSchritt = 3)
                If zeile Is Nothing Then
                    karte.Visible = False
                    Return
                End If
                Dim intObenFeste As Integer
                If intSchritt = 2 Then
                    Dim sortierfeld = Im_Fenster(cboSortierung)
                    Dim balkenNeu = Im_Fenster(btnNeu)
                    karteAnlegen.Nummer = 1
                    karteAnlegen.Aktiv = True
                    karteAnlegen.Titel = "Neues Verfahren anlegen ↙"
                    karteAnlegen.Beschreibung = ""
                    karteAnlegen.BeendenAnzeigen = False
                    karteAnlegen.Pfeil = LawSchrittkarte.Pfeilrichtung.Keine
                    karteAnlegen.Anpassen(P(300))
                    ' Centres the small card vertically on the sort box but never lets it reach
                    ' down into btnNeu. Math.Max(0, …) then keeps it inside the window.
                    Dim intY = Math.Min(sortierfeld.Top + sortierfeld.Height \ 2 - karteAnlegen.Height \ 2,
                                        balkenNeu.Top - karteAnlegen.Height - P(1))
                    karteAnlegen.Location = New Point(Math.Max(0, sortierfeld.Left - karteAnlegen.Width \ 5),
                                                      Math.Max(0, intY))
                    karteAnlegen.Visible = True
                    karteAnlegen.BringToFront()
                    ' Lower limit for the main card in step 2, so the two cards do not overlap.
                    intObenFeste = karteAnlegen.Bottom + P(6)
                End If
                karte.Titel = If(intSchritt = 2,
                    "oder vorhandenes Verfahren: Zeit starten",
                    "Ende drücken – die Zeit stoppt")
                karte.Beschreibung = If(intSchritt = 2,
                    "Das Symbol ▶ am Verfahren drücken – die Zeit läuft.",
                    "Ein Klick auf ■ beendet die Zeit. Danach tragen Sie die Tätigkeit ein.")
                Dim oben = Im_Fenster(lvVerfahren)
                Dim zeilen = zeile.Bounds
                ' Row bounds are relative to the list's client area, so the list's top in form
                ' coordinates is added. For example, a list at 100, a row at 40 with height 20
                ' gives a middle of 150.
                Dim intZeilenMitte = oben.Top + zeilen.Top + zeilen.Height \ 2
                karte.Pfeil = LawSchrittkarte.Pfeilrichtung.Links
                karte.Anpassen(P(330))
                Dim intTop = intZeilenMitte - karte.Height \ 2
                ' Centres the card on the row, then keeps it inside the list height and below the
                ' small card. Continuing the example, a card height of 80 gives 110, which stays
                ' if the list is tall enough.
                intTop = Math.Max(Math.Max(oben.Top, intObenFeste), Math.Min(intTop, oben.Bottom - karte.Height))
                karte.Location = New Point(oben.Left + oben.Width \ 2, intTop)
                ' The arrow offset is measured from the card's top, so the arrow still points at
                ' the row after the clamping above; in the example it is 150 - 110 = 40.
                karte.PfeilVersatz = intZeilenMitte - intTop
            Case 4
                karte.Titel = "Tätigkeit eintragen"
                karte.Beschreibung = "Kurz beschreiben, was Sie getan haben, dann Übernehmen. Das ist Ihr Zeitnachweis."
                Dim tatigkeit = Im_Fenster(cboTaetigkeit)
                Dim unten = Im_Fenster(pnlTaetigkeit)
                karte.Pfeil = LawSchrittkarte.Pfeilrichtung.Oben
                karte.Anpassen(Math.Min(P(420), unten.Width))
                karte.PfeilVersatz = P(40)
                karte.Location = New Point(tatigkeit.Left, unten.Bottom + P(2))
            Case 5
                karte.Titel = "In RVG premium übernehmen"
                karte.Beschreibung = "In der Rechnung auf der Seite Zeitvergütung über die Schaltfläche Zeiterfassung …"
                Dim balkenRVG = Im_Fenster(picRVG)
                karte.Pfeil = LawSchrittkarte.Pfeilrichtung.Oben
                karte.Anpassen(P(380))
                Dim intPfeilX = balkenRVG.Left + balkenRVG.Width \ 2
                ' Puts the card's left edge so the arrow sits P(40) from its right end below the
                ' icon. The card is kept at least P(8) from the right window edge and never left
                ' of 0.
                Dim intLeft = Math.Max(0, Math.Min(intPfeilX - karte.Width + P(40), ClientSize.Width - karte.Width - P(8)))
                karte.Location = New Point(intLeft, balkenRVG.Bottom + P(2))
                ' The offset is recomputed after clamping, so the arrow still hits the icon
                ' centre.
                karte.PfeilVersatz = intPfeilX - intLeft
        End Select
        karte.Visible = True
        karte.BringToFront()
        karte.Invalidate()
    End Sub

    ''' <summary>
    ''' Ends a beginner pass, but only while step 5 is current. It is called from the icon click
    ''' and, through PreFilterMessage, from a left click elsewhere.
    ''' </summary>
    Private Sub Einsteiger_Durchgang_abschliessen()
        If Einsteiger_Schritt() <> 5 Then Return
        bolEinsteigerUebernommen = False
        bolEinsteigerFertig = True
        Einsteiger_aktualisieren()
        ' The pass is counted first; only when that call returns True is the user asked, and a
        ' confirmation switches the mode off.
        If Einsteiger.Durchgang_zaehlen("Zeit") AndAlso
           Einsteiger.Nach_Durchgaengen_fragen("ZalsaZo: Einsteiger-Modus") Then
            bolEinsteigerAn = False
        End If
    End Sub

    ''' <summary>
    ''' Closing the card hides the mode only for this session.
    ''' </summary>
    Private Sub karte_Schliessen(sender As Object, e As EventArgs) Handles karte.Schliessen
        bolEinsteigerSitzungAus = True
        Einsteiger_aktualisieren()
    End Sub

    ''' <summary>
    ''' Ending the mode needs confirmation; without it the card is simply redrawn in the same step.
    ''' </summary>
    Private Sub karte_Beenden(sender As Object, e As EventArgs) Handles karte.Beenden
        If Einsteiger.Beenden_bestaetigen("ZalsaZo: Einsteiger-Modus") Then
            bolEinsteigerAn = False
        End If
        Einsteiger_aktualisieren()
    End Sub

#End Region

#Region "Aussehen"

    ''' <summary>
    ''' Builds the two row icons: index 0 is a ▶ in an accent-coloured circle and index 1 is a ■ in
    ''' an orange circle. Liste_fuellen uses index 1 for the running procedure and Einsteiger_Zeile
    ''' looks for it.
    ''' </summary>
    Private Function Symbole() As ImageList
        Dim iml As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(P(26), P(26))}
        For Each bolLaufend As Boolean In {False, True}
            Dim intSeite = P(26)
            Dim bmp As New Bitmap(intSeite, intSeite)
            Using g = Graphics.FromImage(bmp),
                  Pinsel As New SolidBrush(If(bolLaufend, Color.FromArgb(224, 106, 16), Farbe.Akzent))
                g.SmoothingMode = SmoothingMode.AntiAlias
                ' The circle is drawn one pixel in and three pixels smaller, so the anti-aliased
                ' edge is not clipped by the bitmap border.
                g.FillEllipse(Pinsel, 1, 1, intSeite - 3, intSeite - 3)
                If bolLaufend Then
                    ' The square is a third of the side, centred. At 26 pixels the side is 8 and
                    ' the offset is (26 - 8) \ 2 = 9.
                    Dim k = intSeite \ 3
                    g.FillRectangle(Brushes.White, (intSeite - k) \ 2, (intSeite - k) \ 2, k, k)
                Else
                    ' Triangle corners are given as percentages of the side. At 26 pixels they
                    ' come to (9,7), (9,18) and (19,13).
                    g.FillPolygon(Brushes.White,
                                  New Point() {New Point(intSeite * 37 \ 100, intSeite * 28 \ 100),
                                               New Point(intSeite * 37 \ 100, intSeite * 72 \ 100),
                                               New Point(intSeite * 74 \ 100, intSeite \ 2)})
                End If
            End Using
            iml.Images.Add(bmp)
        Next
        Return iml
    End Function

    ''' <summary>
    ''' Stretches the activity box to the panel's right edge and keeps both buttons right-aligned
    ''' with an 8-pixel gap.
    ''' </summary>
    Private Sub Taetigkeit_ausrichten()
        Dim br = pnlTaetigkeit.ClientSize.Width
        cboTaetigkeit.Width = br - cboTaetigkeit.Left
        btnUebernehmen.Left = br - btnUebernehmen.Width
        btnVerwerfen.Left = btnUebernehmen.Left - btnVerwerfen.Width - P(8)
        lblEintrag.Width = br
    End Sub

    ''' <summary>
    ''' Gives column intSpalte all width not used by the other columns, leaving 1 pixel spare and
    ''' using at least P(80). For example, lvEintraege at client width 500 with other columns 80,
    ''' 80, 50 and 70 gets 500 - 280 - 1 = 219 for Tätigkeit.
    ''' </summary>
    Private Sub Spalte_anpassen(lv As ListView, intSpalte As Integer)
        If intSpalte >= lv.Columns.Count Then Return
        Dim intBreite = lv.ClientSize.Width
        For i = 0 To lv.Columns.Count - 1
            If i <> intSpalte Then intBreite -= lv.Columns(i).Width
        Next
        lv.Columns(intSpalte).Width = Math.Max(P(80), intBreite - 1)
    End Sub

    ''' <summary>
    ''' Lays out the header from its right edge minus 16 pixels leftward: person box, its label,
    ''' then the minimize icon with its text, then the companion-program icon with its text. The
    ''' clock label then takes the width up to that text.
    ''' </summary>
    Private Sub Kopf_ausrichten(c As Control)
        Dim intRand = c.ClientSize.Width - P(16)
        txtPerson.Left = intRand - txtPerson.Width
        lblPerson.Left = txtPerson.Left - lblPerson.Width - P(4)
        picVerkleinern.Location = New Point(intRand - picVerkleinern.Width, P(60))
        lblVerkleinern.Location = New Point(picVerkleinern.Left - lblVerkleinern.Width - P(6), P(73))
        picRVG.Location = New Point(lblVerkleinern.Left - picRVG.Width - P(12), P(60))
        lblRVG.Location = New Point(picRVG.Left - lblRVG.Width - P(6), P(73))
        lblLaufend.Width = Math.Max(P(160), intRand - lblLaufend.Left)
        lblUhr.Width = Math.Max(P(120), lblRVG.Left - lblUhr.Left - P(4))
    End Sub


    ''' <summary>
    ''' Application-wide filter. The four listed message codes count as user activity for
    ''' Selbst_verkleinern.
    ''' </summary>
    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg = &H100 OrElse m.Msg = &H200 OrElse m.Msg = &H201 OrElse m.Msg = &H20A Then
            datLetzteEingabe = Date.UtcNow
        End If
        ' While card 5 is shown, a message of this code on any window except the card and the two
        ' companion-program controls ends the pass. Those two controls are excluded because their
        ' own Click handler ends it.
        If m.Msg = &H201 AndAlso karte.Visible AndAlso karte.Nummer = 5 AndAlso
           m.HWnd <> karte.Handle AndAlso m.HWnd <> picRVG.Handle AndAlso m.HWnd <> lblRVG.Handle Then
            ' Posted so the pass is finished after the current message has been handled, outside
            ' the filter.
            BeginInvoke(New MethodInvoker(AddressOf Einsteiger_Durchgang_abschliessen))
        End If
        ' False lets every message continue to its window unchanged.
        Return False
    End Function

    ''' <summary>
    ''' Minimizes the window, which brings up the small window, once a time runs for this person and
    ''' 60 seconds have passed without input.
    ''' </summary>
    Private Sub Selbst_verkleinern()
        ' Skipped while already minimized, while the window is disabled (as during a modal
        ' dialog), or while an activity is being entered.
        If WindowState = FormWindowState.Minimized OrElse Not IsHandleCreated OrElse Not IsWindowEnabled(Handle) OrElse pnlTaetigkeit.Visible Then Return
        If stand.Laufender_Eintrag(Personenname) Is Nothing Then Return
        If (Date.UtcNow - datLetzteEingabe).TotalSeconds < 60 Then Return
        WindowState = FormWindowState.Minimized
    End Sub

#End Region

#Region "Listen füllen"

    ''' <summary>
    ''' Person used for starting, stopping and showing times: the trimmed person box, or the Windows
    ''' user name when it is blank.
    ''' </summary>
    Private ReadOnly Property Personenname As String
        Get
            If txtPerson.Text.Trim <> "" Then Return txtPerson.Text.Trim
            Return Environment.UserName
        End Get
    End Property

    ''' <summary>
    ''' Builds the message for a running entry that blocks an action. The user's own time only needs
    ''' stopping; another person's time names that person and the blocked action given in strWas.
    ''' </summary>
    Private Function Laufende_Zeit_Hinweis(e As clsZeitEintrag, strWas As String) As String
        If e.Person = Personenname Then
            Return "Hier läuft noch Ihre Zeit. Bitte beenden Sie sie zunächst."
        End If
        Return "Hier läuft eine Zeit von " & e.Person & ". Nur diese Person kann sie beenden." & vbCrLf & vbCrLf &
               "Erst danach lässt sich " & strWas & "."
    End Function

    ''' <summary>
    ''' Replaces stand only when the folder answers. On the very first failed read it starts from an
    ''' empty clsZeitStand, so later code can rely on stand not being Nothing.
    ''' </summary>
    Private Sub Stand_lesen()
        Dim s = clsZeitStand.Lesen_wenn_erreichbar(strOrdner)
        If s IsNot Nothing Then
            stand = s
            journal.Stand_beachten(s)
        ElseIf stand Is Nothing Then
            stand = New clsZeitStand
        End If
        ' The banner mirrors only this last read attempt, so a successful read hides it again.
        lblOrdner.Visible = (s Is Nothing)
    End Sub

    ''' <summary>
    ''' Callback for journal.BeiFehler. It shows the banner and returns True when the user picks
    ''' Retry and False for Cancel.
    ''' </summary>
    Private Function Speicherfehler(ex As Exception) As Boolean
        lblOrdner.Visible = True
        Return MsgBox("Die Änderung konnte nicht gespeichert werden, weil der Ordner der Zeiterfassung nicht erreichbar ist:" & vbCrLf &
                      strOrdner & vbCrLf & vbCrLf &
                      "Bitte prüfen Sie die Verbindung und klicken Sie dann auf Wiederholen. Der Zeitpunkt der Änderung bleibt dabei erhalten.",
                      MsgBoxStyle.RetryCancel Or MsgBoxStyle.Exclamation, TITEL) = MsgBoxResult.Retry
    End Function

    ''' <summary>
    ''' Central refresh after every change: reload, rebuild both lists and the clock, report damage,
    ''' then place the cards. The cards come last because they depend on the new list rows.
    ''' </summary>
    Private Sub Neu_lesen()
        Stand_lesen()
        Liste_fuellen()
        Eintraege_fuellen()
        Uhr_zeigen()

        Beschaedigung_melden()
        Einsteiger_aktualisieren()
    End Sub

    ''' <summary>
    ''' Reports only when the form is visible and the damaged-line count has grown. The next report
    ''' shows the new total, not the difference.
    ''' </summary>
    Private Sub Beschaedigung_melden()
        If Not Visible OrElse stand.UebergangeneZeilen <= intGemeldeteZeilen Then Return
        intGemeldeteZeilen = stand.UebergangeneZeilen
        MsgBox(intGemeldeteZeilen & " Zeile(n) in den Journalen der Zeiterfassung sind beschädigt und wurden übergangen." & vbCrLf & vbCrLf &
               "Die betroffenen Änderungen fehlen in der Anzeige, im Export und bei der Übernahme in die Rechnung. Bitte prüfen Sie die Einträge und lassen Sie die Dateien Journal_*.txt im Ordner prüfen:" & vbCrLf &
               strOrdner, MsgBoxStyle.Exclamation, TITEL)
    End Sub

    Private Function Zuletzt_Text(v As clsZeitVerfahren) As String
        Dim d = stand.Zuletzt(v.Id)
        ' A Date compared with Nothing is compared with its default value, so a procedure without
        ' any entry shows an empty cell.
        Return If(d <> Nothing, Format(d, "dd.MM.yyyy"), "")
    End Function

    ''' <summary>
    ''' Rebuilds the procedure list from stand, applying the search box and sort order, and marks
    ''' the procedure running for this person.
    ''' </summary>
    Private Sub Liste_fuellen()
        Dim strSuche = txtSuche.Text.Trim
        ' Case-insensitive substring match on Zeichen or Mandant; an empty search keeps every
        ' procedure.
        Dim amt =
            From v In stand.Verfahren
            Where strSuche = "" OrElse v.Zeichen.IndexOf(strSuche, StringComparison.CurrentCultureIgnoreCase) >= 0 OrElse v.Mandant.IndexOf(strSuche, StringComparison.CurrentCultureIgnoreCase) >= 0
        Select Case cboSortierung.SelectedIndex
            Case 1
                amt = amt.OrderBy(Function(v) v.Mandant, StringComparer.CurrentCultureIgnoreCase)
            Case 2
                amt = amt.OrderBy(Function(v) v.Zeichen, StringComparer.CurrentCultureIgnoreCase)
            Case Else
                ' Index 0 sorts newest activity first by stand.Zuletzt.
                amt = amt.OrderByDescending(Function(v) stand.Zuletzt(v.Id))
        End Select

        ' Looked up once before the loop, so each row is compared with the same running entry.
        Dim objLauf = stand.Laufender_Eintrag(Personenname)
        lvVerfahren.BeginUpdate()
        lvVerfahren.Items.Clear()
        For Each v In amt
            Dim itm = New ListViewItem({"", v.Zeichen, v.Mandant, Zuletzt_Text(v)}, 0) With {.Tag = v}
            ' Procedures are matched as looked-up objects rather than by raw id string.
            If objLauf IsNot Nothing AndAlso stand.Verfahren_suchen(objLauf.VerfahrenId) Is v Then
                itm.Font = New Font(lvVerfahren.Font, FontStyle.Bold)
                itm.ForeColor = Farbe.Akzent
                itm.ImageIndex = 1
            End If
            ' Re-selects the remembered procedure, because Items.Clear drops the selection on
            ' every rebuild.
            If v.Id = strAuswahl Then itm.Selected = True
            lvVerfahren.Items.Add(itm)
        Next
        lvVerfahren.EndUpdate()
    End Sub

    ''' <summary>
    ''' Lists the entries of strAuswahl, or nothing when no procedure is chosen.
    ''' </summary>
    Private Sub Eintraege_fuellen()
        lvEintraege.BeginUpdate()
        lvEintraege.Items.Clear()
        If strAuswahl <> "" Then
            For Each e In stand.Eintraege(strAuswahl)
                ' Billable minutes shown as hours:minutes, so 135 gives 2:15. A running entry
                ' shows the word läuft instead.
                Dim strStunden = If(e.Laeuft, "läuft", (e.AbrechenbareMinuten \ 60) & ":" & Format(e.AbrechenbareMinuten Mod 60, "00"))
                Dim itm = New ListViewItem({Format(e.Datum, "dd.MM.yyyy"), e.Person, e.Taetigkeit, strStunden, Format(e.Betrag, "#,##0.00")}) With {.Tag = e}
                ' Entries already transferred to an invoice are greyed.
                If e.UebertragenIn <> "" Then itm.ForeColor = Farbe.Nebentext
                ' A finished entry without an activity is shown in red; the red check comes second
                ' and so wins over grey.
                If e.Taetigkeit = "" AndAlso Not e.Laeuft Then itm.ForeColor = Farbe.Rot
                lvEintraege.Items.Add(itm)
            Next
        End If
        lvEintraege.EndUpdate()
    End Sub

    ''' <summary>
    ''' Updates the clock label every tick and decides whether the small window is shown.
    ''' </summary>
    Private Sub Uhr_zeigen()
        Dim objLauf = stand.Laufender_Eintrag(Personenname)
        If objLauf Is Nothing Then
            frmKlein.Hide()
            lblLaufend.Text = "Es läuft keine Zeit. Klicken Sie links auf ein Verfahren."
            lblUhr.Text = ""
            Return
        End If
        Dim objVerfahren = stand.Verfahren_suchen(objLauf.VerfahrenId)
        lblLaufend.Text = If(objVerfahren Is Nothing, "", objVerfahren.Zeichen & "  " & objVerfahren.Mandant)
        Dim objSpanne = Date.UtcNow - objLauf.Start
        ' A start time later than the local clock would give a negative span, so it is shown as
        ' 0:00:00.
        If objSpanne < TimeSpan.Zero Then objSpanne = TimeSpan.Zero
        ' Hours come from TotalHours, so they do not wrap at a day. For example, 26 h 3 min 5 s
        ' shows as 26:03:05, and 3725 seconds show as 1:02:05.
        lblUhr.Text = CInt(Math.Floor(objSpanne.TotalHours)) & ":" & Format(objSpanne.Minutes, "00") & ":" & Format(objSpanne.Seconds, "00")

        ' The small window is shown only while the main window is minimized and a time runs.
        If WindowState = FormWindowState.Minimized Then
            frmKlein.Zeigen(lblLaufend.Text & vbCrLf & lblUhr.Text)
        Else
            frmKlein.Hide()
        End If
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        Uhr_zeigen()
        Selbst_verkleinern()
        intTakte += 1
        ' Re-reads about every 30 seconds but never while an activity is being entered. The
        ' counter keeps rising in the meantime, so the re-read happens on the first tick after the
        ' panel closes.
        If intTakte >= 30 AndAlso Not pnlTaetigkeit.Visible Then
            intTakte = 0
            Neu_lesen()
        End If
    End Sub

    ''' <summary>
    ''' A click on any row selects its procedure. Only a left click in the icon column starts or
    ''' stops time.
    ''' </summary>
    Private Sub lvVerfahren_MouseClick(sender As Object, e As MouseEventArgs)
        Dim itm = lvVerfahren.HitTest(e.Location).Item
        If itm Is Nothing Then Return
        Dim v = CType(itm.Tag, clsZeitVerfahren)
        strAuswahl = v.Id

        ' Right clicks and clicks outside the icon column just show that procedure's entries.
        If e.Button <> MouseButtons.Left OrElse e.X >= lvVerfahren.Columns(0).Width Then
            itm.Selected = True
            Eintraege_fuellen()
            Return
        End If

        ' Reads the folder again first, so the start or stop decision uses the current running
        ' entry.
        Stand_lesen()
        Dim objLauf = stand.Laufender_Eintrag(Personenname)
        ' A click on the running procedure stops it; any other procedure is started with its first
        ' hourly rate and its Takt.
        If objLauf IsNot Nothing AndAlso stand.Verfahren_suchen(objLauf.VerfahrenId) Is stand.Verfahren_suchen(v.Id) Then
            journal.Stoppen(objLauf)
        Else
            journal.Starten(stand, v.Id, Personenname, v.Stundensatz1, v.Takt)
        End If
        ' In both cases the previously running entry, if there was one, goes to the activity
        ' panel.
        If objLauf IsNot Nothing Then Taetigkeit_abfragen(objLauf)
        Neu_lesen()
    End Sub

#End Region

#Region "Tätigkeit nach dem Zeitlauf abfragen"

    ''' <summary>
    ''' Opens the activity panel for entry e and keeps it in objOffen until Übernehmen or Verwerfen.
    ''' The rate list offers the procedure's rates, while the box itself shows the rate stored in
    ''' the entry.
    ''' </summary>
    Private Sub Taetigkeit_abfragen(e As clsZeitEintrag)
        objOffen = e
        Dim v = stand.Verfahren_suchen(e.VerfahrenId)
        lblEintrag.Text = (If(v Is Nothing, "", v.Zeichen & "  ")) &
                          (e.AbrechenbareMinuten \ 60) & ":" & Format(e.AbrechenbareMinuten Mod 60, "00") & " Std."
        cboTaetigkeit.Text = e.Taetigkeit
        cboSatz.Items.Clear()
        If v IsNot Nothing Then
            cboSatz.Items.Add(Format(v.Stundensatz1, "#,##0.00"))
            ' A second rate is offered only when it is greater than zero.
            If v.Stundensatz2 > 0 Then cboSatz.Items.Add(Format(v.Stundensatz2, "#,##0.00"))
        End If
        cboSatz.Text = Format(e.Stundensatz, "#,##0.00")
        pnlTaetigkeit.Visible = True
        cboTaetigkeit.Focus()
        intBlinken = 0
        ' Starts in the blink colour; the timer then switches three times.
        cboTaetigkeit.BackColor = BLINKFARBE
        tmrBlinken.Start()
    End Sub

    ''' <summary>
    ''' Tick 1 resets the colour, tick 2 sets the blink colour, and tick 3 resets it and stops, so
    ''' the box ends in its normal colour.
    ''' </summary>
    Private Sub tmrBlinken_Tick(sender As Object, e As EventArgs) Handles tmrBlinken.Tick
        intBlinken += 1
        If intBlinken Mod 2 = 1 Then
            cboTaetigkeit.ResetBackColor()
        Else
            cboTaetigkeit.BackColor = BLINKFARBE
        End If
        If intBlinken >= 3 Then tmrBlinken.Stop()
    End Sub

    ''' <summary>
    ''' Stores activity and rate on the waiting entry and saves it. An empty activity is accepted
    ''' and later marked red in the entry list.
    ''' </summary>
    Private Sub btnUebernehmen_Click(sender As Object, e As EventArgs)
        If objOffen Is Nothing Then Return
        Dim odcTmp As Decimal
        ' Parsing uses the current culture, so a rate shown as 1.234,50 in a German locale parses
        ' back. Text that is not a number, or a negative value, keeps the panel open.
        If Not Decimal.TryParse(cboSatz.Text, odcTmp) OrElse odcTmp < 0 Then
            MsgBox("Bitte tragen Sie den Stundensatz als Zahl ein.", MsgBoxStyle.Information, TITEL)
            cboSatz.Focus()
            Return
        End If
        objOffen.Taetigkeit = cboTaetigkeit.Text.Trim
        objOffen.Stundensatz = odcTmp
        journal.Eintrag_speichern(objOffen)
        objOffen = Nothing
        pnlTaetigkeit.Visible = False
        ' Moves the beginner mode to step 5 after this successful takeover.
        bolEinsteigerUebernommen = True
        Neu_lesen()
    End Sub

    ''' <summary>
    ''' Deletes the waiting entry after a confirmation whose default answer is No.
    ''' </summary>
    Private Sub btnVerwerfen_Click(sender As Object, e As EventArgs)
        If objOffen Is Nothing Then Return
        If MsgBox("Soll die erfasste Zeit verworfen werden?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, TITEL) <> MsgBoxResult.Yes Then Return
        journal.Eintrag_loeschen(objOffen.Id)
        objOffen = Nothing
        pnlTaetigkeit.Visible = False
        Neu_lesen()
    End Sub

#End Region

#Region "Verfahren anlegen, ändern, löschen, Excel"

    ''' <summary>
    ''' Opens an empty procedure dialog and, after OK, saves the new procedure and selects it.
    ''' </summary>
    Private Sub btnNeu_Click(sender As Object, e As EventArgs)
        Using frm As New frmVerfahren(stand, Nothing)
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            journal.Verfahren_speichern(frm.Verfahren)
            strAuswahl = frm.Verfahren.Id
            Neu_lesen()
        End Using
    End Sub

    ''' <summary>
    ''' Edits the procedure selected in the list, which may differ from strAuswahl after a right
    ''' click or a rebuild.
    ''' </summary>
    Private Sub btnAendern_Click(sender As Object, e As EventArgs)
        If lvVerfahren.SelectedItems.Count = 0 Then
            MsgBox("Bitte wählen Sie zunächst ein Verfahren aus.", MsgBoxStyle.Information, TITEL)
            Return
        End If
        Using frm As New frmVerfahren(stand, CType(lvVerfahren.SelectedItems(0).Tag, clsZeitVerfahren))
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            journal.Verfahren_speichern(frm.Verfahren)
            Neu_lesen()
        End Using
    End Sub

    ''' <summary>
    ''' Resolves strAuswahl against the current stand and tells the user when no procedure is chosen
    ''' or it no longer exists.
    ''' </summary>
    Private Function Gewaehltes_Verfahren() As clsZeitVerfahren
        Dim objVerfahren = If(strAuswahl = "", Nothing, stand.Verfahren_suchen(strAuswahl))
        If objVerfahren Is Nothing Then
            MsgBox("Bitte wählen Sie zunächst ein Verfahren aus (Klick in der Liste).", MsgBoxStyle.Information, TITEL)
        End If
        Return objVerfahren
    End Function

    ''' <summary>
    ''' Returns the selected entry for editing or deleting. A running entry is refused with the same
    ''' message as for procedures, so it cannot be changed while its time runs.
    ''' </summary>
    Private Function Gewaehlter_Eintrag() As clsZeitEintrag
        If lvEintraege.SelectedItems.Count = 0 Then
            MsgBox("Bitte wählen Sie zunächst einen Eintrag aus.", MsgBoxStyle.Information, TITEL)
            Return Nothing
        End If
        Dim objEintrag = CType(lvEintraege.SelectedItems(0).Tag, clsZeitEintrag)
        If objEintrag.Laeuft Then
            MsgBox(Laufende_Zeit_Hinweis(objEintrag, "dieser Eintrag ändern oder löschen"), MsgBoxStyle.Information, TITEL)
            Return Nothing
        End If
        Return objEintrag
    End Function

    ''' <summary>
    ''' Entries not yet transferred pass without a question; transferred ones need a Yes, default
    ''' No.
    ''' </summary>
    Private Function Uebertragung_bestaetigt(e As clsZeitEintrag) As Boolean
        If e.UebertragenIn = "" Then Return True
        Return MsgBox("Dieser Eintrag ist deaktiviert, da abgerechnet (" & e.UebertragenIn & "). Die Rechnung ändert sich dadurch nicht." & vbCrLf & vbCrLf &
                      "Trotzdem fortfahren?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, TITEL) = MsgBoxResult.Yes
    End Function

    ''' <summary>
    ''' Shows the invoice note and the reactivate button only for a transferred entry. Both
    ''' disappear when nothing is selected.
    ''' </summary>
    Private Sub Status_zeigen()
        Dim objEintrag = If(lvEintraege.SelectedItems.Count = 0, Nothing, CType(lvEintraege.SelectedItems(0).Tag, clsZeitEintrag))
        Dim bolUebertragen = objEintrag IsNot Nothing AndAlso objEintrag.UebertragenIn <> ""
        lblStatus.Text = If(bolUebertragen, "Deaktiviert, da abgerechnet: " & objEintrag.UebertragenIn, "")
        btnAktivieren.Visible = bolUebertragen
    End Sub

    Private Sub btnAktivieren_Click(sender As Object, e As EventArgs)
        If lvEintraege.SelectedItems.Count = 0 Then Return
        ' Passing an empty string removes the transfer mark, so the entry counts as open again.
        journal.Eintrag_uebertragen(CType(lvEintraege.SelectedItems(0).Tag, clsZeitEintrag).Id, "")
        Neu_lesen()
        ' Needed because the rebuild leaves no selected entry, which hides the reactivate button
        ' again.
        Status_zeigen()
    End Sub

    ''' <summary>
    ''' Adds a past entry for the chosen procedure, filled in advance with today, this person, the
    ''' first rate and the Takt.
    ''' </summary>
    Private Sub btnNachtragen_Click(sender As Object, e As EventArgs)
        Dim objVerfahren = Gewaehltes_Verfahren()
        If objVerfahren Is Nothing Then Return
        Dim neu As New clsZeitEintrag With {.VerfahrenId = objVerfahren.Id, .Person = Personenname,
                                            .Datum = Date.Today, .Stundensatz = objVerfahren.Stundensatz1, .Takt = objVerfahren.Takt}
        Using frm As New frmEintrag(objVerfahren, neu)
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            journal.Eintrag_speichern(frm.Eintrag)
            Neu_lesen()
        End Using
    End Sub

    ''' <summary>
    ''' Opens a finished entry in the editor. The lists are refreshed even when the dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub btnBearbeiten_Click(sender As Object, e As EventArgs)
        Dim objEintrag = Gewaehlter_Eintrag()
        If objEintrag Is Nothing OrElse Not Uebertragung_bestaetigt(objEintrag) Then Return
        Dim objVerfahren = stand.Verfahren_suchen(objEintrag.VerfahrenId)
        If objVerfahren Is Nothing Then Return
        Using frm As New frmEintrag(objVerfahren, objEintrag)
            If frm.ShowDialog(Me) = DialogResult.OK Then journal.Eintrag_speichern(frm.Eintrag)
        End Using
        Neu_lesen()
    End Sub

    ''' <summary>
    ''' Deletes a finished entry after the transfer check and a second confirmation.
    ''' </summary>
    Private Sub btnEintragLoeschen_Click(sender As Object, e As EventArgs)
        Dim objEintrag = Gewaehlter_Eintrag()
        If objEintrag Is Nothing OrElse Not Uebertragung_bestaetigt(objEintrag) Then Return
        If MsgBox("Soll der Eintrag gelöscht werden?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, TITEL) <> MsgBoxResult.Yes Then Return
        journal.Eintrag_loeschen(objEintrag.Id)
        Neu_lesen()
    End Sub

    ''' <summary>
    ''' Deletes the chosen procedure with all its entries. This is refused while any of its entries
    ''' runs, whoever's time it is.
    ''' </summary>
    Private Sub btnVerfahrenLoeschen_Click(sender As Object, e As EventArgs)
        Dim objVerfahren = Gewaehltes_Verfahren()
        If objVerfahren Is Nothing Then Return
        Dim objEintraege = stand.Eintraege(objVerfahren.Id)
        If objEintraege.Exists(Function(x) x.Laeuft) Then
            MsgBox(Laufende_Zeit_Hinweis(objEintraege.Find(Function(x) x.Laeuft), "das Verfahren löschen"), MsgBoxStyle.Information, TITEL)
            Return
        End If
        ' The number of entries not yet in an invoice is added to the question only when it is
        ' above zero.
        Dim intOffen = stand.Offene_Eintraege(objVerfahren.Id).Count
        If MsgBox("Soll das Verfahren " & objVerfahren.Zeichen & " mit " & objEintraege.Count & " Einträgen gelöscht werden?" &
                  If(intOffen > 0, vbCrLf & vbCrLf & "Davon sind " & intOffen & " noch nicht in eine Rechnung übertragen.", ""),
                  MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, TITEL) <> MsgBoxResult.Yes Then Return
        journal.Verfahren_loeschen(objVerfahren.Id)
        ' Clears the selection so the right-hand list does not refer to the deleted procedure.
        strAuswahl = ""
        Neu_lesen()
    End Sub

#End Region

#Region "Verkleinern und Beenden"

    ''' <summary>
    ''' Shows the small window when minimized with a time running and hides it on any other size
    ''' change.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Resize can fire from the constructor's size settings before the first read, while stand
        ' is still Nothing.
        If stand Is Nothing Then Return
        If WindowState = FormWindowState.Minimized Then
            If stand.Laufender_Eintrag(Personenname) IsNot Nothing Then frmKlein.Zeigen(lblLaufend.Text)
        Else
            frmKlein.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Brings the main window back. Resetting the idle time first keeps Selbst_verkleinern from
    ''' minimizing it again on the next tick.
    ''' </summary>
    Private Sub Hauptfenster_oeffnen() Handles frmKlein.Oeffnen
        datLetzteEingabe = Date.UtcNow
        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
        Activate()
    End Sub

    ''' <summary>
    ''' A message whose code equals intNachrichtZeigen restores the window and is not passed on.
    ''' Zero means no such code is set.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If intNachrichtZeigen <> 0 AndAlso m.Msg = intNachrichtZeigen Then
            Hauptfenster_oeffnen()
            Return
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Exports finished entries of one or all procedures to an .xlsx file chosen by the user and
    ''' then opens it.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs)
        ' Reads the folder again so the export reflects the latest state.
        Stand_lesen()
        Dim amtVerfahren As List(Of clsZeitVerfahren) = stand.Verfahren
        Dim strVerfahren = "alle Verfahren"
        ' Only when a procedure is chosen does the user get the question: Yes exports that
        ' procedure alone, No exports all, and Cancel stops.
        Dim objAktuell = If(strAuswahl = "", Nothing, stand.Verfahren_suchen(strAuswahl))
        If objAktuell IsNot Nothing Then
            Dim Abgebrochen = MsgBox("Nur das Verfahren " & objAktuell.Zeichen & " exportieren?" & vbCrLf & vbCrLf &
                                     "Ja: nur dieses Verfahren" & vbCrLf &
                                     "Nein: alle Verfahren", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, TITEL)
            If Abgebrochen = MsgBoxResult.Cancel Then Return
            If Abgebrochen = MsgBoxResult.Yes Then
                amtVerfahren = New List(Of clsZeitVerfahren) From {objAktuell}
                strVerfahren = objAktuell.Zeichen
            End If
        End If
        ' An empty result stops before the save dialog.
        Dim amt = modExcelExport.Export_Eintraege(stand, amtVerfahren)
        If amt.Count = 0 Then
            MsgBox("Es gibt keine abgeschlossenen Einträge zum Exportieren.", MsgBoxStyle.Information, TITEL)
            Return
        End If
        ' Characters not allowed in file names become dashes, so a Zeichen such as 12/3 gives 12-3
        ' in the proposed name.
        For Each c In IO.Path.GetInvalidFileNameChars()
            strVerfahren = strVerfahren.Replace(c, "-"c)
        Next
        ' The proposed name joins the procedure text with today's date in yyyy-MM-dd form.
        Using frmDatei As New SaveFileDialog With {.Filter = "Excel-Datei (*.xlsx)|*.xlsx", .DefaultExt = "xlsx",
            .InitialDirectory = Programm.Exportordner, .FileName = "Zeiterfassung " & strVerfahren & " " & Format(Today, "yyyy-MM-dd") & ".xlsx"}
            If frmDatei.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                Xlsx_schreiben(frmDatei.FileName, amt)
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                MsgBox("Die Datei konnte nicht gespeichert werden. Ist sie noch in Excel geöffnet?" & vbCrLf & vbCrLf & ex.Message,
                       MsgBoxStyle.Information, TITEL)
                Return
            End Try
            ' The file stays saved even when no spreadsheet program could open it; the message
            ' then gives its path.
            If Not Programm.Tabelle_oeffnen(frmDatei.FileName) Then
                MsgBox("Die Datei wurde gespeichert. Excel oder LibreOffice Calc wurde aber nicht gefunden:" & vbCrLf & frmDatei.FileName,
                       MsgBoxStyle.Information, TITEL)
            End If
        End Using
    End Sub


    <DllImport("user32.dll")>
    Private Shared Function SetForegroundWindow(hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function IsIconic(hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function IsWindowEnabled(hWnd As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Starts the companion program from the startup folder. It first finishes a pending beginner
    ''' pass, because clicks on these two controls are excluded in PreFilterMessage.
    ''' </summary>
    Private Sub RVG_oeffnen(sender As Object, e As EventArgs)
        Einsteiger_Durchgang_abschliessen()
        Dim strPfad = IO.Path.Combine(Application.StartupPath, "QuanoBex-RVGpremium.exe")
        ' A missing program file is reported and nothing is started.
        If Not IO.File.Exists(strPfad) Then
            MsgBox("QuanoBex RVG premium wurde im Programmordner nicht gefunden:" & vbCrLf & strPfad & vbCrLf & vbCrLf &
                   "Bitte installieren Sie QuanoBex RVG premium neu.", MsgBoxStyle.Exclamation, TITEL)
            Return
        End If
        Try
            AllowSetForegroundWindow(-1)
            Process.Start(strPfad)
        Catch ex As ComponentModel.Win32Exception
            MsgBox("QuanoBex RVG premium konnte nicht gestartet werden:" & vbCrLf & ex.Message, MsgBoxStyle.Information, TITEL)
        End Try
    End Sub


    ''' <summary>
    ''' Handles the end request from the small window. It stops this person's running time, selects
    ''' its procedure, restores the window and asks for the activity.
    ''' </summary>
    Private Sub Mini_ZeitBeenden() Handles frmKlein.ZeitBeenden
        Stand_lesen()
        Dim objAktuell = stand.Laufender_Eintrag(Personenname)
        If objAktuell IsNot Nothing Then
            journal.Stoppen(objAktuell)
            ' Sets the selection before the refresh so the stopped entry's procedure is shown on
            ' the right.
            strAuswahl = objAktuell.VerfahrenId
            Hauptfenster_oeffnen()
            Taetigkeit_abfragen(objAktuell)
        End If
        Neu_lesen()
    End Sub

    ''' <summary>
    ''' Puts Schließen at the right edge. When it would come within 6 pixels of the last visible
    ''' button, it moves to the status row at a lower height and the status label is shortened.
    ''' </summary>
    Private Sub Schliessen_anordnen(pnl As Panel)
        Dim intRechts = 0
        For Each ctl As Control In {btnNachtragen, btnBearbeiten, btnEintragLoeschen, btnExcel, btnAktivieren}
            If ctl.Visible Then intRechts = Math.Max(intRechts, ctl.Right)
        Next
        Dim intLeft = Math.Max(pnl.ClientSize.Width - btnSchliessen.Width, 0)
        ' For example, at a width of 600 without scaling, Schließen's left edge is 500. Without
        ' the reactivate button the last right edge is 346, so it fits; with it the edge is 524,
        ' so it moves up.
        If intLeft >= intRechts + P(6) Then
            btnSchliessen.SetBounds(intLeft, P(30), P(100), P(32))
            lblStatus.Width = Math.Min(P(470), pnl.ClientSize.Width)
        Else
            btnSchliessen.SetBounds(intLeft, 0, P(100), P(28))
            lblStatus.Width = Math.Max(intLeft - P(6), P(50))
        End If
    End Sub

    ''' <summary>
    ''' Asks before closing while this person's time runs; the question applies only to closes
    ''' started by the user.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Dim objLauf = stand.Laufender_Eintrag(Personenname)
        If objLauf IsNot Nothing AndAlso e.CloseReason = CloseReason.UserClosing Then
            If MsgBox("Es läuft noch eine Zeit: " & lblLaufend.Text & vbCrLf & vbCrLf & "Soll sie beendet und das Programm geschlossen werden?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, TITEL) <> MsgBoxResult.Ok Then
                e.Cancel = True
            Else
                ' On OK the time is stopped before the editor opens; cancelling the editor still
                ' closes the program with the stopped entry unchanged.
                journal.Stoppen(objLauf)
                Dim objVerfahren = stand.Verfahren_suchen(objLauf.VerfahrenId)
                If objVerfahren IsNot Nothing Then
                    Using frm As New frmEintrag(objVerfahren, objLauf)
                        If frm.ShowDialog(Me) = DialogResult.OK Then journal.Eintrag_speichern(frm.Eintrag)
                    End Using
                End If
            End If
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' After closing, the first companion-program window that is not minimized is brought to the
    ''' front.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        Try
            For Each prc As Process In Process.GetProcessesByName("QuanoBex-RVGpremium")
                Using prc
                    Dim intHandle = prc.MainWindowHandle
                    If intHandle <> IntPtr.Zero AndAlso Not IsIconic(intHandle) Then
                        SetForegroundWindow(intHandle)
                        Exit For
                    End If
                End Using
            Next
        Catch ex As Exception When TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is ComponentModel.Win32Exception
            ' nicht wesentlich
        End Try
    End Sub

    ''' <summary>
    ''' Handles a time still running at start-up. It informs the user and opens the editor so the
    ''' real duration can be entered.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        Dim objLauf = stand.Laufender_Eintrag(Personenname)
        If objLauf Is Nothing Then Return
        Dim objVerfahren = stand.Verfahren_suchen(objLauf.VerfahrenId)
        If objVerfahren Is Nothing Then Return
        MsgBox("Beim letzten Mal lief noch eine Zeit für " & objVerfahren.Zeichen &
               " seit " & Format(objLauf.Start.ToLocalTime, "dd.MM.yyyy HH:mm") & " Uhr." & vbCrLf & vbCrLf &
               "Bitte tragen Sie die tatsächliche Dauer ein.", MsgBoxStyle.Information, TITEL)
        Using frm As New frmEintrag(objVerfahren, objLauf)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                ' The entry is marked finished before saving, so it no longer counts as running
                ' after the refresh.
                frm.Eintrag.Laeuft = False
                journal.Eintrag_speichern(frm.Eintrag)
            End If
        End Using
        Neu_lesen()
    End Sub

#End Region

End Class
