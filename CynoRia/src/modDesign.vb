Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Friend Module modDesign
    'Ansicht der App-Elemente und Anpassung an Systemeinstellungen

    'Programm-Symbol
    Private icoProgramm As Icon

    'Logo
    Private lstLogoPfade As List(Of GraphicsPath)

    'Maße des Premium-Logos
    Friend Const PremiumBreite As Single = 1000
    Friend Const PremiumHoehe As Single = 800

    ''' <summary>
    ''' Nachricht an ein Steuerelement senden
    ''' </summary>
    ''' <param name="hWnd">Handle des Steuerelements</param>
    ''' <param name="msg">Code</param>
    ''' <param name="wParam">Parameter</param>
    ''' <param name="lParam">Text</param>
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Unicode)>
    Private Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As String) As IntPtr

    End Function


#Region "Icons importieren (Fluent-UI)"

    'Vorbereitete grafische Pfade aus der Daten-Datei (Key=Name)
    Private ReadOnly dicPfade As New Dictionary(Of String, GraphicsPath)

    ''' <summary>
    ''' Grafischen Pfad eines Icons abrufen
    ''' </summary>
    ''' <param name="strName">Name des Icons</param>
    Private Function Pfad(strName As String) As GraphicsPath

        'Vorhanden?
        Dim pfd As GraphicsPath = Nothing
        ' Cached paths are shared by every caller, so they must never be transformed in place.
        ' FluentIcon clones a path before scaling it.
        If dicPfade.TryGetValue(strName, pfd) Then Return pfd

        'In Text-Daten suchen
        Dim strDaten As String = Nothing
        ' An unknown name yields Nothing and is not cached. FluentIcon then draws only the
        ' background field.
        If Not IconDaten.TryGetValue(strName, strDaten) Then Return Nothing

        'Aus Text-Daten lesen
        Dim btDaten() As Byte = Convert.FromBase64String(strDaten)
        ' Data layout: a 2-byte point count, then 4 bytes per point (two Int16 coordinates in
        ' hundredths), then one path-type byte per point. With 3 points the types start at byte 2
        ' + 3 * 4 = 14.
        Dim intPunkte As Integer = BitConverter.ToInt16(btDaten, 0)

        'Array für benötigte Punkte und Typen anlegen
        Dim ptf(intPunkte - 1) As PointF
        Dim btT(intPunkte - 1) As Byte

        For i = 0 To intPunkte - 1

            'Koordinaten lesen
            ptf(i) = New PointF(BitConverter.ToInt16(btDaten, 2 + i * 4) / 100.0F, BitConverter.ToInt16(btDaten, 4 + i * 4) / 100.0F)

        Next

        'Pfad-Typen lesen
        Array.Copy(btDaten, 2 + intPunkte * 4, btT, 0, intPunkte)

        'Pfad neu entstehen lassen
        pfd = New GraphicsPath(ptf, btT, FillMode.Winding)

        'Für weiteres Mal merken (Wiederverwendung der Vorlage wesentlich schneller als erneutes Entpacken)
        dicPfade(strName) = pfd

        Return pfd

    End Function


    ''' <summary>
    ''' Farbart des Icons
    ''' </summary>
    Friend Enum IconArt
        Normal
        Gruen
        Rot
        Grau
        Muster
    End Enum

    ''' <summary>
    ''' Strichfarbe nach Art
    ''' </summary>
    Private Function Strichfarbe(art As IconArt) As Color

        Select Case art

            'Grün: erfreulich, positiv, legt, stimmt zu
            Case IconArt.Gruen
                Return Farbe.Gruen

            'Rot: kritisch, negativ, legt zurück, lehnt ab
            Case IconArt.Rot
                Return Farbe.Rot

            'Grau: neutral
            Case IconArt.Grau
                Return Farbe.Nebentext

            'Muster
            Case IconArt.Muster
                Return Farbe.Muster

            'Normal
            Case Else
                Return Farbe.Akzent

        End Select

    End Function

    ''' <summary>
    ''' Feldfarbe nach Art
    ''' </summary>
    Private Function Feldfarbe(art As IconArt) As Color

        Select Case art

            'Grün
            Case IconArt.Gruen
                Return Farbe.TonGruen

            'Rot
            Case IconArt.Rot
                Return Farbe.TonRot

            'Grau
            Case IconArt.Grau
                Return Farbe.Grund

            'Muster
            Case IconArt.Muster
                Return Farbe.TonMuster

            'Normal
            Case Else
                Return Farbe.TonAkzent

        End Select

    End Function

    ''' <summary>
    ''' Icon importieren (Fluent-UI)
    ''' </summary>
    ''' <param name="strName">Name des Icons</param>
    ''' <param name="art">Farbart</param>
    ''' <param name="intIcon">Kantenlänge des Icons innerhalb des Feldes</param>
    ''' <param name="bolFeld">Feld hinter Icon darstellen</param>
    Friend Function FluentIcon(strName As String, art As IconArt, intIcon As Integer, Optional bolFeld As Boolean = True) As Bitmap

        'Icon, ggf. mit umgebendem Feld
        Dim intKante As Integer = If(bolFeld, CInt(intIcon * 1.4), intIcon)
        ' With a field, the bitmap edge is 1.4 times the icon edge. For example, 40 gives 56; CInt
        ' rounds to the nearest integer.
        Dim bmpFluent As New Bitmap(intKante, intKante, PixelFormat.Format32bppArgb)

        Using g As Graphics = Graphics.FromImage(bmpFluent)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality

            If bolFeld Then

                'Feld
                Using br As New SolidBrush(Feldfarbe(art)),
                        gpr As GraphicsPath = Abgerundet(New RectangleF(0, 0, intKante, intKante), intKante / 4.5F)

                    ' The corner radius is a 4.5th of the edge, about 12.4 for a 56 px field.
                    g.FillPath(br, gpr)

                End Using

            End If

            'Pfad
            Dim gp As GraphicsPath = Pfad(strName)

            If gp IsNot Nothing Then

                'Größe anpassen
                Dim sngSkala As Single = intIcon / 20.0F 'Entspricht Einheit 1 in Icon-Daten
                ' Icon data use a 20-unit grid, so intIcon 40 gives a scale of 2. The offset
                ' centres the icon in the field: (56 - 40) / 2 = 8.
                Dim sngKorrektur As Single = (intKante - intIcon) / 2.0F

                'An Positionierung und Größe anpassen (Kopie, damit nicht Grundlage verändert wird)
                Using mx As New Matrix(sngSkala, 0, 0, sngSkala, sngKorrektur, sngKorrektur),
                        gpKopie As GraphicsPath = DirectCast(gp.Clone, GraphicsPath),
                        br As New SolidBrush(Strichfarbe(art))

                    ' Only the clone is transformed, so the cached template keeps its 20-unit
                    ' size.
                    gpKopie.Transform(mx)
                    g.FillPath(br, gpKopie)

                End Using

            End If

        End Using

        ' The caller owns the returned bitmap and must dispose it.
        Return bmpFluent

    End Function

    ''' <summary>
    ''' Pfad mit gerundeten Ecken erzeugen
    ''' </summary>
    ''' <param name="r">Rechteck</param>
    ''' <param name="sngRadius">Radius der Rundung</param>
    Friend Function Abgerundet(r As RectangleF, sngRadius As Single) As GraphicsPath

        'Radius begrenzen
        Dim sngD As Single = Math.Min(sngRadius * 2, Math.Min(r.Width, r.Height))

        'Pfad aussen herum im Uhrzeigersinn führen
        Dim gp As New GraphicsPath

        ' The arc diameter is clamped to the shorter side so opposite corners never overlap. A
        ' 100x40 rectangle with radius 30 gets diameter 40, i.e. fully round ends. The caller owns
        ' the returned path.
        gp.AddArc(r.X, r.Y, sngD, sngD, 180, 90)
        gp.AddArc(r.Right - sngD, r.Y, sngD, sngD, 270, 90)
        gp.AddArc(r.Right - sngD, r.Bottom - sngD, sngD, sngD, 0, 90)
        gp.AddArc(r.X, r.Bottom - sngD, sngD, sngD, 90, 90)

        gp.CloseFigure()

        Return gp

    End Function

#End Region


#Region "Symbolleistenausführung"

    ''' <summary>
    ''' Symbolleiste einrichten
    ''' </summary>
    ''' <param name="ts">ToolStrip</param>
    ''' <param name="farbHintergrund">Hintergrundfarbe</param>
    ''' <param name="bolBand">Bandausführung</param>
    Friend Sub Leiste_einrichten(ts As ToolStrip, farbHintergrund As Color, Optional bolBand As Boolean = False)

        'Design-Ausführung einhängen
        ts.Renderer = New clsDesignRenderer(bolBand)

        'Griff ausblenden, Hintergrundfarbe
        ts.GripStyle = ToolStripGripStyle.Hidden
        ts.BackColor = farbHintergrund

    End Sub

#End Region


#Region "Doppelskalierung bzw. Unschärfe ausgleichen"

    'Skalierung im Windows-Menü (100% = 96 dpi)
    Private dblDpiFaktor As Double = 0.0

    ''' <summary>
    ''' Vergrößerungs-/Skalierungsfaktor ermitteln
    ''' </summary>
    Friend ReadOnly Property DpiFaktor As Double
        Get

            ' Zero marks "not yet measured". The factor is read once from the screen device
            ' context and kept for the process lifetime, so a later change of Windows scaling is
            ' not picked up. 144 dpi gives 1.5.
            If dblDpiFaktor = 0 Then
                Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                    dblDpiFaktor = g.DpiX / 96.0
                End Using
            End If
            Return dblDpiFaktor

        End Get
    End Property


    'Liste der schon behandelten Fenster/Dialoge
    Private ReadOnly tabAusgeglichen As New Runtime.CompilerServices.ConditionalWeakTable(Of Form, Object)

    ''' <summary>
    ''' Prüfen, ob ein Steuerelement in ein darunterliegendes Element oder über den Elternbereich hinausragt
    ''' </summary>
    ''' <param name="c">Steuerelement</param>
    Private Function Ragt_hinaus(c As Control) As Boolean

        'Ohne Elternteil keine Prüfung
        If c.Parent Is Nothing Then Return False

        'Untere Grenze: Elternbereich oder nächstes Element darunter
        Dim intGrenze As Integer = c.Parent.DisplayRectangle.Bottom

        For Each cN As Control In c.Parent.Controls

            ' A sibling sets the lower limit only if it is visible, starts more than 4 px below
            ' this control and overlaps it horizontally.
            If cN IsNot c AndAlso cN.Visible AndAlso cN.Top > c.Top + 4 AndAlso cN.Left < c.Right AndAlso cN.Right > c.Left Then
                intGrenze = Math.Min(intGrenze, cN.Top)
            End If

        Next

        ' Up to 2 px of overlap is tolerated before the control counts as protruding.
        Return c.Bottom > intGrenze + 2

    End Function

    ''' <summary>
    ''' Doppelskalierung bei hoher dpi-Einstellung ausgleichen
    ''' </summary>
    ''' <param name="f">Formular</param>
    Friend Sub Doppelskalierung_ausgleichen(f As Form)

        'Bei 96 dpi (entspricht 100% Bildschirmskalierung) nichts unternehmen
        Dim dblFaktor As Double = DpiFaktor
        ' The 0.01 tolerance treats 96 dpi (factor 1.0) as unscaled.
        If dblFaktor < 1.01 Then Exit Sub

        'Ohne dpi-Skalierung des Fensters gibt es keine Doppelskalierung
        If f.AutoScaleMode <> AutoScaleMode.Dpi Then Exit Sub

        'Keinen Ausgleich erneut durchführen
        Dim obj As Object = Nothing
        If tabAusgeglichen.TryGetValue(f, obj) Then Exit Sub
        ' The form is marked before the pass starts, so a second call returns at once. The weak
        ' table does not keep closed forms alive.
        tabAusgeglichen.Add(f, New Object)

        'Rekursive Anonymfunktion übernimmt Doppelskalierungs-Ausgleich
        Dim acVerz As Action(Of Control) = Nothing
        ' Only controls whose Font is the same instance as the parent's are corrected, i.e. ones
        ' that inherited the font; children are visited in any case. AndAlso binds tighter than
        ' OrElse, so the height correction covers multiline text boxes and every ListBox.
        acVerz = Sub(eltern As Control)

                     'Untergeordnete Oberflächenelemente
                     For Each c As Control In eltern.Controls

                         'Nur bei Schrift wie im Elternteil
                         If c.Parent IsNot Nothing AndAlso c.Font Is c.Parent.Font Then

                             'Bei automatischer Größe ändert sich nichts
                             If TypeOf c Is Label AndAlso Not c.AutoSize Then

                                 'Angezeigte Grundmaße (ohne Doppelskalierung)...
                                 Dim intBB As Integer = c.Width / dblFaktor
                                 ' The size is divided back by the factor: a 150 px wide label at
                                 ' factor 1.5 becomes 100. The width is widened only if the text
                                 ' exceeds this base by at most 15 %, and never beyond the current
                                 ' width: base 100 and text 110 give 112.
                                 Dim intBH As Integer = c.Height / dblFaktor

                                 '... mit dem entsprechenden Inhalt abgleichen
                                 Dim szSoll As Size = TextRenderer.MeasureText(c.Text, c.Font)

                                 'Breite anpassen
                                 If szSoll.Width > intBB AndAlso szSoll.Width <= intBB * 1.15 Then intBB = Math.Min(c.Width, szSoll.Width + 2)

                                 'Höhe bei Mehrzeiligkeit ggfls. entsprechend anpassen
                                 Dim szHoehe As Size = TextRenderer.MeasureText(c.Text, c.Font, New Size(intBB, Integer.MaxValue), TextFormatFlags.WordBreak)
                                 ' Height grows to fit the wrapped text but never beyond the
                                 ' current height.
                                 intBH = Math.Min(c.Height, Math.Max(intBH, szHoehe.Height))

                                 'Angepasste Größe zuweisen
                                 c.Size = New Size(intBB, intBH)

                                 'Bei mehrzeiligen Textfeldern und Listen ggfls. Höhe korrigieren
                             ElseIf TypeOf c Is TextBox AndAlso DirectCast(c, TextBox).Multiline OrElse TypeOf c Is ListBox Then

                                 'Höhe korrigieren, wenn das Element hinausragt
                                 If Ragt_hinaus(c) Then c.Height = c.Height / dblFaktor

                             End If

                         End If

                         'Elternteil, bei dem noch untergeordnete Elemente geprüft werden können?
                         If c.HasChildren Then acVerz.Invoke(c)

                     Next
                 End Sub

        'Rekursion beginnen
        acVerz.Invoke(f)

    End Sub

#End Region


#Region "Fenstermodus"

    ''' <summary>
    ''' Programmsymbol abrufen
    ''' </summary>
    Friend Function Programmsymbol() As Icon

        'Einmalig aus der Programmdatei lesen
        If icoProgramm Is Nothing Then
            ' A failed extraction is swallowed. The field then stays Nothing and the next call
            ' tries again.
            Try
                icoProgramm = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
            Catch ex As Exception
            End Try
        End If

        Return icoProgramm

    End Function

    ''' <summary>
    ''' An Bildschirm einpassen
    ''' </summary>
    ''' <param name="f">Formular</param>
    ''' <param name="rcBereich">Bereich (gesamter Bildschirm, falls keiner angegeben wird)</param>
    Friend Sub In_Bildschirm_einpassen(f As Form, Optional rcBereich As Rectangle = Nothing)

        'Ohne vorgegebenen Bereich zuerst Doppelskalierung ausgleichen
        If rcBereich.IsEmpty Then Doppelskalierung_ausgleichen(f)

        'Programm-Standardsymbol verwenden
        If Programmsymbol() IsNot Nothing Then

            f.Icon = Programmsymbol()
            f.ShowIcon = True

        End If

        'Einzuhaltender Arbeitsbereich
        Dim rc As Rectangle = If(rcBereich.IsEmpty, Screen.FromPoint(Cursor.Position).WorkingArea, rcBereich)

        'Rahmenmaße
        Dim sz As Size = f.Size - f.ClientSize
        ' Without a given area (Nothing equals Rectangle.Empty), the DPI compensation runs first
        ' and the working area of the screen under the mouse pointer is used. sz is the frame and
        ' title bar size. szMin starts at the current client size, so the required size never
        ' drops below it.
        Dim szMin As Size = f.ClientSize

        ' Converted implicitly from Double: 16 at factor 1.25 gives a 20 px margin.
        Dim intInnen As Integer = 16 * DpiFaktor

        'Mindestgröße aus den enthaltenen Elementen ermitteln
        For Each c As Control In f.Controls

            'Je nach Ausrichtung direkt oder über die Fläche ermitteln
            If c.Dock = DockStyle.None Then

                'Schaltflächen, Steuerfelder usw.
                szMin = New Size(Math.Max(szMin.Width, c.Right + intInnen), Math.Max(szMin.Height, c.Bottom + intInnen))

            ElseIf c.Dock = DockStyle.Fill Then

                'Fläche durchlaufen
                For Each cF As Control In c.Controls

                    ' For a filling control, the space taken by other docked bars (client size
                    ' minus the control's size) is added to its children's extent.
                    szMin = New Size(Math.Max(szMin.Width, cF.Right + intInnen + (f.ClientSize.Width - c.Width)), Math.Max(szMin.Height, cF.Bottom + intInnen + (f.ClientSize.Height - c.Height)))

                Next

            End If

        Next

        'Nutzbare Breite und Höhe
        Dim intH As Integer = rc.Height - sz.Height
        ' When the required size fits, border, size and position stay untouched.
        Dim intB As Integer = rc.Width - sz.Width

        'Nur, wenn das Fenster nicht in den Arbeitsbereich passt
        If szMin.Height > intH OrElse szMin.Width > intB Then

            'Fester Rahmen wird auf scrollbares, größenveränderliches Fenster umgestellt
            Dim bolFest As Boolean = f.FormBorderStyle <> FormBorderStyle.Sizable AndAlso f.FormBorderStyle <> FormBorderStyle.SizableToolWindow

            ' Only fixed borders are switched to a scrollable, sizable window; a sizable form is
            ' merely shrunk and centred. The scroll target is exactly one filling scrollable
            ' control. With none, the button row is split off into a footer. With several, or if
            ' splitting is refused, the form itself scrolls.
            If bolFest Then

                'Im Zweifel das Formular selber scrollen lassen
                Dim scva As ScrollableControl = f

                'Füllende, scrollbare Fläche
                Dim lstfls As List(Of Control) = f.Controls.Cast(Of Control).Where(Function(c As Control) c.Dock = DockStyle.Fill AndAlso TypeOf c Is ScrollableControl).ToList

                'Maximal eine Fläche unterstützen
                If lstfls.Count = 1 Then

                    scva = DirectCast(lstfls(0), ScrollableControl)

                ElseIf lstfls.Count = 0 Then

                    Dim pnlScroll As Panel = Fussleiste_abtrennen(f)
                    If pnlScroll IsNot Nothing Then scva = pnlScroll

                End If

                'Aktivieren und Inhaltsgröße zuweisen
                scva.AutoScroll = True

                'Bei Scrollen der Gesamtoberfläche
                If scva Is f Then

                    scva.AutoScrollMinSize = szMin

                Else 'Scrollbare Teilfläche

                    ' An AutoScrollMinSize that is already set is kept.
                    If scva.AutoScrollMinSize.IsEmpty Then

                        'Grundgröße aus den enthaltenen Elementen bilden
                        Dim szHilfe As Size = scva.ClientSize
                        For Each c As Control In scva.Controls
                            szHilfe = New Size(Math.Max(szHilfe.Width, c.Right + intInnen), Math.Max(szHilfe.Height, c.Bottom + intInnen))
                        Next
                        scva.AutoScrollMinSize = szHilfe

                    End If

                    ' The form's required size then covers the scroll content plus the space
                    ' around the scroll area.
                    szMin = New Size(Math.Max(szMin.Width, scva.AutoScrollMinSize.Width + (f.ClientSize.Width - scva.Width)), Math.Max(szMin.Height, scva.AutoScrollMinSize.Height + (f.ClientSize.Height - scva.Height)))

                End If

                'Bei vertikaler Scrollleiste deren Breite hinzu
                If szMin.Height > intH Then

                    ' Once vertical scrolling is needed, its scroll bar takes width, so that width
                    ' is added.
                    szMin.Width += SystemInformation.VerticalScrollBarWidth

                End If

                'Größenveränderlicher Rahmen
                f.FormBorderStyle = FormBorderStyle.Sizable

                'Nun überarbeiteten Rahmen und Bildschirm einsetzen
                sz = f.Size - f.ClientSize
                ' The frame is measured again because switching to Sizable changes the border
                ' thickness.
                intH = rc.Height - sz.Height
                intB = rc.Width - sz.Width

            End If

            'Einpassen
            f.ClientSize = New Size(Math.Min(szMin.Width, intB), Math.Min(szMin.Height, intH))

            If bolFest Then

                'Maximale Größe auf Inhalt beschränken, Mindesthöhe festlegen
                f.MaximumSize = New Size(f.Width, szMin.Height + sz.Height)
                ' The width is fixed at the current width, so only the height can be resized. The
                ' minimum height is 320 px × factor, or the current height if smaller.
                f.MinimumSize = New Size(f.Width, Math.Min(f.Height, CInt(320 * DpiFaktor)))

            End If

            'Lage zur Mitte
            f.StartPosition = FormStartPosition.Manual
            ' Centred in the area: an area width of 1920 and a form width of 800 give rc.Left +
            ' 560.
            f.Location = New Point(rc.Left + ((rc.Width - f.Width) \ 2), rc.Top + ((rc.Height - f.Height) \ 2))

        End If

    End Sub

    ''' <summary>
    ''' Schaltflächenleiste am Unterrand in eigene Fläche abtrennen, übrige Oberfläche in scrollbare Fläche darüber
    ''' </summary>
    ''' <returns>Scrollbare Fläche mit der übrigen Oberfläche</returns>
    Private Function Fussleiste_abtrennen(f As Form) As Panel

        'Alle nicht angedockten Elemente
        Dim lstGes = f.Controls.Cast(Of Control).Where(Function(c As Control) c.Dock = DockStyle.None).ToList
        ' Only forms whose controls are all undocked are split. Otherwise Nothing is returned and
        ' the caller lets the form scroll.
        If lstGes.Count <> f.Controls.Count Then Return Nothing

        'Schaltflächen
        Dim lstLeiste As List(Of Control) = lstGes.Where(Function(c As Control) TypeOf c Is ButtonBase).ToList

        'Schaltflächen und übrige Oberfläche müssen vorhanden sein
        Dim lstSchalt As List(Of Control) = lstGes.Except(lstLeiste).ToList
        ' At least one ButtonBase and one other control are required. The footer row is every
        ' button whose top lies within 4 px × factor of the lowest button top. If any other
        ' control starts at or below 2 px above that row, nothing is split.
        If lstLeiste.Count = 0 OrElse lstSchalt.Count = 0 Then Return Nothing

        'Unterste Schaltflächen-Oberkante festlegen
        Dim intOben As Integer = lstLeiste.Max(Function(c As Control) c.Top)

        'Alle Schaltflächen in dieser Zeile verschieben
        Dim lstRagt As List(Of Control) = lstLeiste.Where(Function(c As Control) c.Top >= intOben - CInt(4 * DpiFaktor)).ToList

        'Schwelle der Leiste ermitteln
        Dim intSchwelle As Integer = lstRagt.Min(Function(c As Control) c.Top)

        'Liegt übrige Oberfläche auf Höhe der Leiste, nicht abtrennen
        If lstSchalt.Any(Function(c As Control) c.Top >= intSchwelle - 2) Then Return Nothing

        'Unterkante der übrigen Oberfläche
        Dim intUnten As Integer = lstSchalt.Max(Function(c As Control) c.Bottom)

        'Schwelle zwischen Oberfläche und Leiste legen
        intSchwelle = Math.Max(intSchwelle - CInt(10 * DpiFaktor), Math.Min(intUnten, intSchwelle - CInt(2 * DpiFaktor)))

        'Rechte Grenze der Oberfläche
        Dim intRechts As Integer = lstSchalt.Max(Function(c As Control) c.Right)

        'Grundgröße des neuen Scrollbereichs berechnen
        Dim szScrolli As New Size(intRechts + CInt(16 * DpiFaktor), intUnten + CInt(12 * DpiFaktor))

        ' The split line lies 10 px × factor above the row, or lower, down to 2 px above it, if
        ' other content reaches further. At factor 1, a row top of 400 with content bottom 380
        ' gives 390; content bottom 395 gives 395.
        f.SuspendLayout()

        'Fläche der Leiste unten
        Dim fsPanel As New Panel With {.BackColor = f.BackColor, .Dock = DockStyle.Bottom}
        ' Footer height is the lowest row bottom plus 16 px × factor, measured from the split
        ' line.
        fsPanel.Height = lstRagt.Max(Function(c As Control) c.Bottom) + CInt(16 * DpiFaktor) - intSchwelle

        'Scrollbaren Füllbereich darüber
        Dim scPanel As New Panel With {.BackColor = f.BackColor, .Dock = DockStyle.Fill}

        'Schaltflächen der Leiste in untere Fläche verschieben
        For Each c As Control In lstRagt

            ' Footer buttons are shifted up by the split line so they keep their place on screen.
            ' The position is taken before re-parenting.
            Dim ptNeu As New Point(c.Left, c.Top - intSchwelle)

            fsPanel.Controls.Add(c)
            c.Location = ptNeu

        Next

        'Restliche Oberfläche in neue Fläche darüber auslagern, Positionen bleiben erhalten
        For Each c As Control In lstGes.Except(lstRagt)

            ' Other controls, including buttons above the footer row, keep their coordinates, as
            ' the scroll panel starts at the form's top.
            Dim ptNeu As Point = c.Location

            scPanel.Controls.Add(c)
            c.Location = ptNeu

        Next

        'Flächen einsetzen
        f.Controls.Add(fsPanel)
        f.Controls.Add(scPanel)
        ' Docking is applied from the back of the z-order forward. Bringing the fill panel to the
        ' front makes it dock last, so it takes only the space left above the footer. In the
        ' reverse order the fill panel would overlap the footer.
        scPanel.BringToFront()

        ' The scroll size is set after the layout resumes. It covers the content plus 16 and 12 px
        ' × factor of margin.
        f.ResumeLayout(True)

        'Grundgröße des Scrollbereichs einstellen
        scPanel.AutoScrollMinSize = szScrolli

        Return scPanel
    End Function


#End Region


#Region "Schaltflächen mit Icons"

    ''' <summary>
    ''' Schaltfläche(-n-eintrag) mit Icon belegen
    ''' </summary>
    ''' <param name="item">Kommandoelement</param>
    ''' <param name="strIcon">Name</param>
    ''' <param name="art">Farbart</param>
    ''' <param name="intIcon">Kantenlänge des Icons innerhalb des Feldes</param>
    ''' <param name="bolText">Text und Icon (True) oder nur Icon darstellen</param>
    ''' <param name="strText">Schaltflächentext-Ersatz</param>
    ''' <param name="bolFeld">Feld um Icon darstellen</param>
    Friend Sub Schaltflaeche(item As ToolStripItem, strIcon As String, art As IconArt, intIcon As Integer, bolText As Boolean, Optional strText As String = Nothing, Optional bolFeld As Boolean = True)

        'Grafik
        item.Image = FluentIcon(strIcon, art, intIcon, bolFeld)
        ' Without scaling, the bitmap built at the requested pixel size is shown unchanged.
        item.ImageScaling = ToolStripItemImageScaling.None

        'Neuen Text optional zuweisen
        If strText IsNot Nothing Then item.Text = strText

        'Kurzinformation setzen (Mnemonikzeichen entfernen)
        item.ToolTipText = item.Text.Replace("&", "")

        'Text-/Icon-Darstellung
        item.DisplayStyle = If(bolText, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Image)
        item.TextImageRelation = TextImageRelation.ImageBeforeText

    End Sub

#End Region


#Region "Ressourcen Programmsymbol und Logo"

    Private Function Logo_Pfade() As List(Of GraphicsPath)

        'Bereits vorhanden?
        If lstLogoPfade IsNot Nothing Then Return lstLogoPfade

        lstLogoPfade = New List(Of GraphicsPath)

        'Ebenen durchgehen
        For Each strDaten In LogoEbenen

            'Aus Text-Daten lesen
            Dim btDaten() As Byte = Convert.FromBase64String(String.Concat(strDaten))
            ' Logo layers use a 4-byte Int32 count and coordinates in 32nds, so an Int16 of 320
            ' becomes 10.0. Types start at byte 4 + count * 4.
            Dim intPunkte As Integer = BitConverter.ToInt32(btDaten, 0)

            'Array für benötigte Punkte und Typen anlegen
            Dim ptf(intPunkte - 1) As PointF
            Dim btT(intPunkte - 1) As Byte

            For i = 0 To intPunkte - 1

                'Koordinaten lesen
                ptf(i) = New PointF(BitConverter.ToInt16(btDaten, 4 + i * 4) / 32.0F, BitConverter.ToInt16(btDaten, 6 + i * 4) / 32.0F)

            Next

            'Pfad-Typen lesen
            Array.Copy(btDaten, 4 + intPunkte * 4, btT, 0, intPunkte)

            'Pfad neu entstehen lassen
            lstLogoPfade.Add(New GraphicsPath(ptf, btT, FillMode.Alternate))

        Next

        ' Alternate fill mode lets overlapping figures cut holes, unlike the Winding mode used for
        ' icons.
        Return lstLogoPfade

    End Function

    ''' <summary>
    ''' Logo zeichnen
    ''' </summary>
    ''' <param name="intB">Zielbereich Breite</param>
    ''' <param name="intH">Zielbereich Höhe</param>
    Friend Function LogoBild(intB As Integer, intH As Integer) As Bitmap

        'Leeres Bild
        Dim bmp As New Bitmap(Math.Max(intB, 1), Math.Max(intH, 1), PixelFormat.Format32bppArgb)

        'Skalieren und abbrechen, wenn keine sinnvolle Fläche vorhanden
        Dim sngSkala As Single = Math.Min(intB / 810.0F, intH / 796.0F)
        ' The bitmap is at least 1x1 because Bitmap rejects a zero size. With zero width or height
        ' the scale is 0 and an empty image is returned.
        If sngSkala <= 0 Then Return bmp

        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality

            'Mittig
            g.TranslateTransform((intB - 810.0F * sngSkala) / 2, (intH - 796.0F * sngSkala) / 2)
            ' The design size is 810x796. A 405x796 target gives scale 0.5, a horizontal offset of
            ' 0 and a vertical offset of (796 - 398) / 2 = 199.
            g.ScaleTransform(sngSkala, sngSkala)

            'Logo-Schichten durchgehen
            Dim lstLogoPfade = Logo_Pfade()

            For i = 0 To lstLogoPfade.Count - 1
                ' Layer i is painted in colour i of LogoFarben at full opacity; later layers cover
                ' earlier ones.
                Using br As New SolidBrush(Color.FromArgb(255, Color.FromArgb(LogoFarben(i))))
                    g.FillPath(br, lstLogoPfade(i))
                End Using
            Next


        End Using

        Return bmp

    End Function

    ''' <summary>
    ''' Premium-Logo zeichnen
    ''' </summary>
    ''' <param name="intB">Zielbereich Breite</param>
    ''' <param name="intH">Zielbereich Höhe</param>
    Friend Function LogoPremiumBild(intB As Integer, intH As Integer) As Bitmap

        'Leeres Bild
        Dim bmp As New Bitmap(Math.Max(intB, 1), Math.Max(intH, 1), PixelFormat.Format32bppArgb)

        'Skalieren und abbrechen, wenn keine sinnvolle Fläche vorhanden
        Dim sngSkala As Single = Math.Min(intB / PremiumBreite, intH / PremiumHoehe)
        If sngSkala <= 0 Then Return bmp

        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality

            'Mittig
            g.TranslateTransform((intB - PremiumBreite * sngSkala) / 2, (intH - PremiumHoehe * sngSkala) / 2)
            g.ScaleTransform(sngSkala, sngSkala)

            'Sicherung
            Dim gst As GraphicsState = g.Save

            'Logo-Schichten durchgehen (vorher Verkleinerung und Verschiebung)
            g.TranslateTransform(6, 18)
            ' The logo is drawn at 95 % and offset inside a saved state. Restoring afterwards
            ' keeps the band and text in unscaled design coordinates.
            g.ScaleTransform(0.95, 0.95)

            Dim lstLogoPfade = Logo_Pfade()

            For i = 0 To lstLogoPfade.Count - 1
                Using br As New SolidBrush(Color.FromArgb(255, Color.FromArgb(LogoFarben(i))))
                    g.FillPath(br, lstLogoPfade(i))
                End Using
            Next

            'Sicherung wiederherstellen
            g.Restore(gst)

            'Bereich der vertikalen Beschriftung
            Dim rclSchirm As New RectangleF(790, 14, 196, 772)

            'Schriftzug-Hintergrund mit Farbverlauf
            Using gp As GraphicsPath = Abgerundet(rclSchirm, 30),
                        bgFarbverlauf As New LinearGradientBrush(rclSchirm, Color.FromArgb(42, 122, 160), Color.FromArgb(22, 74, 99), LinearGradientMode.Vertical)

                ' The band spans x 790 to 986 with corner radius 30.
                g.FillPath(bgFarbverlauf, gp)

            End Using

            'Nun Linie ziehen
            Using gp As GraphicsPath = Abgerundet(New RectangleF(806, 596, 6, 150), 3),
                        br As New SolidBrush(Color.FromArgb(255, Color.FromArgb(LogoFarben(2))))

                ' This uses LogoFarben(2), so that table needs at least three entries.
                g.FillPath(br, gp)

            End Using

            'Vertikaler Text, daher 90° drehen
            g.TranslateTransform(1024 - 136, 400)
            ' The origin moves to x 888, the band's centre (790 + 196 / 2), and to y 400, half the
            ' design height. After the -90° turn the text runs upwards, and Schriftzug centres it
            ' on this point.
            g.RotateTransform(-90)

            'Schriftzüge
            Schriftzug(g, "RVG", "Segoe UI", FontStyle.Bold, 104, 4.0, -6.0, Color.White)

            ' Baselines -6 and 74 lie in the rotated system, so the two words stand side by side
            ' across the band.
            Schriftzug(g, "premium", "Segoe UI Light", FontStyle.Regular, 70, 10.0, 74.0, Color.FromArgb(214, 232, 241))

        End Using

        Return bmp

    End Function

    ''' <summary>
    ''' Schriftzug mit einstellbarem Zeichenabstand zentriert zeichnen
    ''' <param name="g">Grafikoberfläche</param>
    ''' <param name="strText">Text</param>
    ''' <param name="strSchrift">Schriftfamilie</param>
    ''' <param name="stil">Stil</param>
    ''' <param name="sngGroesse">Zeichengröße</param>
    ''' <param name="sngAbstand">Abstand</param>
    ''' <param name="sngGrundlinie">Grundlinienposition</param>
    ''' <param name="farbe">Farbe</param>
    ''' </summary>
    Friend Sub Schriftzug(g As Graphics, strText As String, strSchrift As String, stil As FontStyle, sngGroesse As Single, sngAbstand As Single, sngGrundlinie As Single, farbe As Color)

        'Schriftart kann fehlen
        Dim fml As FontFamily
        Try
            fml = New FontFamily(strSchrift)
        Catch ex As ArgumentException
            ' If the family is missing, the constructor throws ArgumentException and Segoe UI is
            ' used instead. The Using below disposes whichever family was created.
            fml = New FontFamily("Segoe UI")
        End Try

        Using fml

            ' The typographic format adds no padding, so measured widths add up exactly. Trailing
            ' spaces are measured, so a space keeps its width.
            Using fmt As New StringFormat(StringFormat.GenericTypographic)

                'Pfadbasierte Zeichnung durchführen
                Using gp As New GraphicsPath

                    'Nachgestellte Leerzeichen mitberechnen
                    fmt.FormatFlags = fmt.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces

                    'Oberkante aus Grundlinie berechnen
                    Dim sngY As Single = sngGrundlinie - sngGroesse * fml.GetCellAscent(stil) / fml.GetEmHeight(stil)

                    'Breitenliste
                    Dim lstX As New List(Of Single)

                    'Einzelbreiten der Zeichen sammeln
                    Using fnt As New Font(fml, sngGroesse, stil, GraphicsUnit.Pixel)
                        ' Top = baseline - size × ascent / em height. At size 100 with an ascent
                        ' of 80 % of the em, the top lies 80 above the baseline. The font uses
                        ' Pixel units so the measured widths match the em size passed to
                        ' AddString.
                        For Each zch In strText
                            lstX.Add(g.MeasureString(zch.ToString(), fnt, PointF.Empty, fmt).Width)
                        Next
                    End Using

                    'Startpunkt (zentriert)
                    Dim sngGes As Single = lstX.Sum + sngAbstand * (strText.Length - 1)
                    ' Total = sum of widths + spacing × (n - 1). Widths 60, 50 and 40 with spacing
                    ' 4 give 158 and a start of -79, centring the text on the origin.
                    Dim sngXSoll As Single = -sngGes / 2

                    ' Each character is added separately so the extra spacing can be inserted
                    ' between characters.
                    For i = 0 To strText.Length - 1

                        'Zeichen einfügen
                        gp.AddString(strText(i).ToString(), fml, CInt(stil), sngGroesse, New PointF(sngXSoll, sngY), fmt)

                        'Folgeposition berechnen
                        sngXSoll += lstX(i) + sngAbstand

                    Next

                    'Füllen
                    Using br As New SolidBrush(farbe)
                        g.FillPath(br, gp)
                    End Using

                End Using

            End Using

        End Using

    End Sub

    ''' <summary>
    ''' Logo als Oberflächenelement einsetzen
    ''' </summary>
    ''' <param name="pb">Bildfeld</param>
    ''' <param name="bolPremium">Premiumzusammenstellung (mit entsprechendem Hintergrund)</param>
    Friend Sub Logo_einsetzen(pb As PictureBox, Optional bolPremium As Boolean = False)

        'Skalierungsmodus
        pb.SizeMode = PictureBoxSizeMode.Normal

        'Transparent
        pb.BackColor = Color.Transparent

        'Logo bei Größenänderung neu bilden
        Dim ehGroesse As EventHandler = Sub(sender, e)

                                            'Altes Logo merken
                                            Dim bmpAlt = If(TypeOf pb.Tag Is String AndAlso CStr(pb.Tag) = "Logo", pb.Image, Nothing)

                                            ' The bitmap is rebuilt at the new client size, so
                                            ' SizeMode Normal shows it pixel for pixel.
                                            pb.Image = If(bolPremium, LogoPremiumBild(pb.ClientSize.Width, pb.ClientSize.Height), LogoBild(pb.ClientSize.Width, pb.ClientSize.Height))
                                            ' The Tag marks an image as created here. Only such an
                                            ' image is disposed on the next resize, and only after
                                            ' the new one is assigned, so the box never holds a
                                            ' disposed bitmap.
                                            pb.Tag = "Logo"

                                            'Wenn vorhanden, altes Logo freigeben
                                            If bmpAlt IsNot Nothing Then bmpAlt.Dispose()

                                        End Sub

        AddHandler pb.SizeChanged, ehGroesse

        'Sofort bilden
        ehGroesse.Invoke(pb, EventArgs.Empty)

    End Sub

#End Region


#Region "Schaltflächen (Foto) farbig umstellen"

    ''' <summary>
    ''' Schaltflächenfarben umstellen
    ''' </summary>
    ''' <param name="ctl">Steuerelement</param>
    Friend Sub Farben_umstellen(ctl As Control)


        For Each sf As Control In ctl.Controls

            ' Comparing ToArgb values matches the placeholder colours Crimson and PeachPuff
            ' whether they were set as named or as plain ARGB colours. Other colours are left
            ' unchanged; every nested level is processed.
            Select Case sf.BackColor.ToArgb

                Case Color.Crimson.ToArgb
                    sf.BackColor = Farbe.Akzent
                    sf.ForeColor = Color.White

                Case Color.PeachPuff.ToArgb
                    sf.BackColor = Farbe.Feldbeschriftung
                    sf.ForeColor = Farbe.Schrift

            End Select

            'Untergeordnete Steuerelemente ebenso umstellen
            If sf.HasChildren Then Farben_umstellen(sf)

        Next

    End Sub

#End Region


    ''' <summary>
    ''' Hinweistext einblenden
    ''' </summary>
    ''' <param name="anker">Ankerbereich</param>
    ''' <param name="strTitel">Titel des Hinweises</param>
    ''' <param name="strText">Hinweistext</param>
    Friend Sub Hinweis_zeigen(anker As Control, strTitel As String, strText As String)

        'Größen und Bemaßungen in Pixeln gemäß aktuellem DPI-Faktor
        Dim dpi As Single = DpiFaktor
        ' Pixel distances scale with the factor. The 9 pt fonts are not multiplied, because point
        ' sizes are converted using the system DPI.
        Dim intInnen As Integer = 14 * dpi
        Dim intBR As Integer = 440 * dpi
        Dim frText As New Font("Segoe UI", 9)
        Dim frTitel As New Font("Segoe UI Semibold", 9)

        'Anzeigebereich
        Dim pnFeld As New Panel With {.BackColor = Farbe.Flaeche}

        'Labels mit AutoSize und maximaler Breite für Umbruch
        Dim lblTitel As New Label With {.Text = strTitel, .Font = frTitel, .ForeColor = Farbe.Schrift, .AutoSize = True, .MaximumSize = New Size(intBR, 0),
             .Location = New Point(intInnen, intInnen), .UseMnemonic = False}
        ' MaximumSize with height 0 makes the AutoSize labels wrap at 440 px × factor with
        ' unlimited height.
        Dim lblText As New Label With {.Text = strText, .Font = frText, .ForeColor = Farbe.Schrift, .AutoSize = True, .MaximumSize = New Size(intBR, 0), .UseMnemonic = False}

        With pnFeld
            .Controls.Add(lblTitel)
            .Controls.Add(lblText)
        End With

        'Vertikale Anordnung
        Dim intoy As Integer = intInnen
        ' In VB, Nothing compares equal to "", so a missing title also hides the title label, and
        ' the text starts at the top margin.
        If strTitel <> "" Then
            intoy = lblTitel.Bottom + 6 * dpi
        Else
            lblTitel.Visible = False
        End If

        lblText.Location = New Point(intInnen, intoy)

        'Gesamte Feldgröße einsetzen
        pnFeld.Size = New Size(Math.Max(lblTitel.Width, lblText.Width) + 2 * intInnen, lblText.Bottom + intInnen)

        'Panel in ToolStripControlHost aufnehmen
        Dim cth As New ToolStripControlHost(pnFeld) With {.Margin = Padding.Empty, .Padding = Padding.Empty, .AutoSize = False, .Size = pnFeld.Size}

        'DropDown-Blase einfügen
        Dim dd As New ToolStripDropDown With {.Padding = New Padding(1), .Renderer = New clsDesignRenderer(False)}
        dd.Items.Add(cth)
        ' Disposal is posted with BeginInvoke so it runs after the Closed event has finished. The
        ' fonts are released there as well.
        AddHandler dd.Closed, Sub() dd.BeginInvoke(Sub()
                                                       'Nach dem Schließen freigeben
                                                       dd.Dispose()
                                                       frText.Dispose()
                                                       frTitel.Dispose()

                                                   End Sub)


        'Blase unter dem Steuerfeld rechtsbündig
        dd.Show(anker, New Point(anker.Width - pnFeld.Width - 2, anker.Height + 2 * dpi))

    End Sub

#Region "Standard-Hinweistext setzen"

    ''' <summary>
    ''' Text als Standard-Hinweistext setzen (bleibt auch bei Fokus sichtbar)
    ''' </summary>
    ''' <param name="txt">Textfeld (Kombilisteninnenfeld)</param>
    ''' <param name="strText">Hinweistext</param>
    Friend Sub Hinweistext_setzen(txt As TextBox, strText As String)

        'Standard-Hinweis einsetzen
        SendMessage(txt.Handle, &H1501, New IntPtr(1), strText)

    End Sub

#End Region

#Region "Textmaße"

    ''' <summary>
    ''' Größe eines Textes in dieser Schrift (Bemaßung), z.B. für Spaltenbreiten
    ''' </summary>
    ''' <param name="fnt">Schrift</param>
    ''' <param name="strText">Mustertext</param>
    <System.Runtime.CompilerServices.Extension>
    Friend Function Str_Bm(fnt As Font, strText As String) As Size

        Return TextRenderer.MeasureText(strText, fnt)

    End Function

#End Region


End Module
