' Paints tool strips in two variants chosen at construction: plain strips, and "bands" with a
' coloured left accent bar. Grouping comes entirely from item Tag strings. Items tagged
' "Bereich:…" get one rounded capsule per group, and items tagged "Feld:…" get field capsules
' drawn on top. "Feld:" items also get their own rounded hover and press chips instead of the base
' background. The shared FeldAbweichend selects the one field drawn in the pattern colours. Items
' tagged "Zweizeilig" have their text split into a main line and a smaller grey second line.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D

Imports CynoRia.modDesign

<System.ComponentModel.DesignerCategory("Code")>
Friend Class clsDesignRenderer
   Inherits ToolStripProfessionalRenderer
   ' Haupt- und Unter-Band: Rundecken (Felder als Chips).
   ' Band = gruppierte Symbol-Knöpfe (Afrika-Scan-Optik):
   ' weiße Schiene auf hellgrauem Grund mit Abschnitts-Farbe am linken Rand.

   Private ReadOnly bolBand As Boolean
   ''' <summary>
   ''' Created lazily on the first two-line item and kept for the renderer's lifetime.
   ''' </summary>
   Private fntKlein As Font
   ''' <summary>
   ''' Shared by all renderer instances and compared with the full tag including the prefix, e.g.
   ''' "Feld:Name". The initial value matches no field, because every field key starts with the
   ''' prefix.
   ''' </summary>
   Friend Shared FeldAbweichend As String = ""

   ' Kurzschreibweise für Abstände: Pixelwert, mit dem DpiFaktor skaliert.
   Private Shared Function S(ts As ToolStrip, n As Integer) As Integer
      ' The result depends only on n and DpiFaktor. CInt rounds half to even, e.g. 10 at factor
      ' 1.25 gives 12.
      Return CInt(n * DpiFaktor)
   End Function

   ' Dynamische Band-Felder: Gruppen ("Feld:Name") aus Knöpfen, dreistufige Eingaben
   ' (Combo + Aktiv-Label + Aktiv-Button) und zweistufige Ausgabe-Felder (Wert + Kopie-Button).
   ' Präfix "Feld:" im Tag der Feld-Knöpfe
   Private Const FltFeld As String = "Feld:"

   ' Felder eines Bandes (Schlüssel = Tag mit Präfix, Knöpfe in Band-Reihenfolge)
   Private Shared Function Felder(ts As ToolStrip) As Dictionary(Of String, List(Of ToolStripItem))
      ' Groups by exact tag, including hidden and overflow items. Each list keeps the order of
      ' ts.Items.
      Dim sammlung As New Dictionary(Of String, List(Of ToolStripItem))
      For Each band As ToolStripItem In ts.Items
         Dim strFeld As String = TryCast(band.Tag, String)
         If strFeld IsNot Nothing AndAlso strFeld.StartsWith(FltFeld) Then
            If Not sammlung.ContainsKey(strFeld) Then sammlung(strFeld) = New List(Of ToolStripItem)
            sammlung(strFeld).Add(band)
         End If
      Next band
      Return sammlung
   End Function

   ' Sichtbare Eingabebereiche eines Bandes ("Bereich:Muster", "Bereich:Rechnung")
   Private Shared Function Bereiche(ts As ToolStrip) As Dictionary(Of String, List(Of ToolStripItem))
      Dim sammlung As New Dictionary(Of String, List(Of ToolStripItem))
      For Each band As ToolStripItem In ts.Items
         Dim strBereich As String = TryCast(band.Tag, String)
         ' Unlike Felder, only items that are shown on the strip itself are collected, so hidden
         ' parts do not widen a capsule.
         If strBereich IsNot Nothing AndAlso strBereich.StartsWith("Bereich:") AndAlso band.Available AndAlso Not band.IsOnOverflow Then
            If Not sammlung.ContainsKey(strBereich) Then sammlung(strBereich) = New List(Of ToolStripItem)
            sammlung(strBereich).Add(band)
         End If
      Next band
      Return sammlung
   End Function

   ' Ein Feld mit eingebettetem Steuerelement (Combo) ist eine Eingabe
   Private Shared Function Ist_Eingabe(feld As List(Of ToolStripItem)) As Boolean
      ' Hosted controls such as a ToolStripComboBox derive from ToolStripControlHost.
      Return feld.Exists(Function(it) TypeOf it Is ToolStripControlHost)
   End Function

   ' Ein Band gilt als aktiv, wenn die Steuerelemente aller Eingabe-Felder bedienbar sind
   Private Shared Function Band_aktiv(ts As ToolStrip) As Boolean
      For Each feld As List(Of ToolStripItem) In Felder(ts).Values
         ' Only the first hosted control of each field is checked. A strip with no input fields
         ' counts as active.
         If Ist_Eingabe(feld) AndAlso Not feld.Find(Function(it) TypeOf it Is ToolStripControlHost).Enabled Then Return False
      Next feld
      Return True
   End Function

   ' Akzentschiene, Feld-Kapseln und Bereichs-Kapseln, im Hintergrund wie in Afrika-Scan
   Public Sub New(Optional bolBand As Boolean = False)
      ' The colour table supplies the base class colours; square edges avoid the base class
      ' rounding its outline.
      MyBase.New(New clsDesignFarbtabelle())
      Me.RoundedEdges = False
      Me.bolBand = bolBand
   End Sub

   Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
      ' Dropdowns (DropShadow): Standardoptik behalten
      If TypeOf e.ToolStrip Is ToolStripDropDown Then
         ' Dropdowns keep the base painting and get no capsules.
         MyBase.OnRenderToolStripBackground(e)
         Exit Sub
      End If

      Dim bolAktiv As Boolean = e.ToolStrip.Enabled AndAlso Band_aktiv(e.ToolStrip)

      ' Only band renderers grey out inactive strips; plain strips always use their own BackColor.
      Dim grundfarbe As Color = If(bolBand AndAlso Not bolAktiv, Farbe.Grund, e.ToolStrip.BackColor)
      Using b As New SolidBrush(grundfarbe)
         e.Graphics.FillRectangle(b, e.AffectedBounds)
      End Using

      If bolBand Then
         ' Akzentschiene am linken Rand (mindestens 3 Pixel)
         Using b As New SolidBrush(If(bolAktiv, Farbe.Akzent, Farbe.Linie))
            ' The bar width is (96·DpiFaktor)\24: 4 px at factor 1 and 8 px at factor 2. The
            ' minimum of 3 applies only below about factor 0.75.
            e.Graphics.FillRectangle(b, 0, 0, Math.Max(3, CInt(96 * DpiFaktor) \ 24), e.ToolStrip.Height)
         End Using
      End If

      ' Für Haupt- und Unterband
      Dim ts As ToolStrip = e.ToolStrip
      ' Antialiasing is set after the rectangular fills and is needed for the rounded capsule
      ' edges.
      e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

      ' Kapseln für die Eingabebereiche (Muster, Rechnung) der Unterzeile
      For Each bereich As KeyValuePair(Of String, List(Of ToolStripItem)) In Bereiche(ts)
         Dim l As Integer = Integer.MaxValue
         Dim r As Integer = Integer.MinValue
         For Each band As ToolStripItem In bereich.Value
            l = Math.Min(l, band.Bounds.Left)
            r = Math.Max(r, band.Bounds.Right)
         Next band
         Dim h As Integer = S(ts, 40)
         ' The capsule is 40 scaled px high, centred vertically, and reaches 4 px past the outer
         ' items. The 0.5 offset puts the 1 px outline on pixel centres. Example at factor 1 with
         ' items spanning 100–300 on a 50 px strip: X 96.5, Y 5.5, width 207, height 39.
         Dim rec As New RectangleF(l - S(ts, 4) + 0.5F, (ts.Height - h) \ 2 + 0.5F, r - l + S(ts, 8) - 1, h - 1)
         Dim bolMuster As Boolean = (bereich.Key = "Bereich:Muster")
         Using p As GraphicsPath = modDesign.Abgerundet(rec, S(ts, 8))
            Using br As New SolidBrush(If(bolMuster, Farbe.BereichMuster, Farbe.BereichRechnung))
               Using rand As New Pen(If(bolMuster, Farbe.BereichMusterRand, Farbe.BereichRechnungRand))
                  e.Graphics.FillPath(br, p)
                  e.Graphics.DrawPath(rand, p)
               End Using
            End Using
         End Using
      Next bereich

      ' Rundkapseln der Eingabe-Felder
      For Each feld As KeyValuePair(Of String, List(Of ToolStripItem)) In Felder(ts)
         ' Area capsules are drawn first, so these field capsules lie on top of them.
         Dim bolMuster As Boolean = (feld.Key = FeldAbweichend)
         Dim boxes As List(Of ToolStripItem) = feld.Value
         ' Fields with no visible item draw nothing. Bounds and enabled state come from visible
         ' items only, but Ist_Eingabe looks at all of them.
         Dim sichtbar As List(Of ToolStripItem) = boxes.FindAll(Function(it) it.Available AndAlso Not it.IsOnOverflow)
         If sichtbar.Count = 0 Then
            Continue For
         End If
         Dim aktive As Boolean = Ist_Eingabe(boxes)
         ' Farben je nach Zustand: bedienbar in Fläche bzw. Musterton, sonst Grauton; bedienbare Eingaben mit Akzentrahmen
         Dim bolFeldAktiv As Boolean = If(ts.Enabled, sichtbar.TrueForAll(Function(it) it.Enabled), False)
         ' Input fields are taller (36 versus 32) and have a thicker outline (2 scaled px versus
         ' 1).
         Dim dpiH As Integer = S(ts, If(aktive, 36, 32))
         Dim links As Integer = Integer.MaxValue
         Dim rechts As Integer = Integer.MinValue
         For Each btn As ToolStripItem In sichtbar
            links = Math.Min(links, btn.Bounds.Left)
            rechts = Math.Max(rechts, btn.Bounds.Right)
         Next btn
         ' Innenabstand links und rechts
         links -= S(ts, 10)
         rechts += S(ts, 10)
         Dim stift As Single = If(aktive, S(ts, 2), 1)
         ' The rectangle is inset by half the pen width so the stroke stays inside the padded
         ' bounds. Example at factor 1, input field from 100 to 300 on a 50 px strip: X 91, Y 8,
         ' width 218, height 34.
         Dim rec As New RectangleF(links + stift / 2, (ts.Height - dpiH) \ 2 + stift / 2, rechts - links - stift, dpiH - stift)
         Dim bgBack As Color = If(bolFeldAktiv, If(bolMuster, Farbe.TonMuster, Farbe.Flaeche), SystemColors.Control)
         ' Only enabled input fields get the accent outline; others use the pattern colour or a
         ' fixed grey.
         Dim bgBord As Color = If(aktive AndAlso bolFeldAktiv, Farbe.Akzent, If(bolMuster, Farbe.Muster, Color.FromArgb(213, 218, 224)))
         Using p As GraphicsPath = modDesign.Abgerundet(rec, S(ts, 6))
            Using br As New SolidBrush(bgBack)
               Using rand As New Pen(bgBord, stift)
                  e.Graphics.FillPath(br, p)
                  e.Graphics.DrawPath(rand, p)
               End Using
            End Using
         End Using
      Next feld
   End Sub

   ' Für Chip-Felder: abgerundeter Hintergrund bei Hover und Druck, sonst keiner.
   Private Function Chip_Hintergrund(e As ToolStripItemRenderEventArgs) As Boolean
      Dim strFeld As String = TryCast(e.Item.Tag, String)
      ' False lets the base class paint; this covers non-field items and anything in a dropdown.
      If strFeld Is Nothing OrElse Not strFeld.StartsWith(FltFeld) OrElse TypeOf e.ToolStrip Is ToolStripDropDown Then
         Return False
      End If
      Dim dd As ToolStripDropDownItem = TryCast(e.Item, ToolStripDropDownItem)
      ' An open dropdown counts as pressed, so the chip stays dark while its menu is shown.
      Dim bolGedrueckt As Boolean = e.Item.Pressed OrElse (dd IsNot Nothing AndAlso dd.DropDown.Visible)
      ' True without painting leaves idle chips transparent over the strip background.
      If Not e.Item.Selected AndAlso Not bolGedrueckt Then Return True ' unmarkiert wie die Leiste

      Dim ts As ToolStrip = e.ToolStrip
      Dim hoehe As Integer = S(ts, 32) - S(ts, 6)
      ' The chip is centred on the strip but drawn in item coordinates, hence the subtraction of
      ' the item's top. Example at factor 1 on a 50 px strip with item top 2: height 26, top 10.
      Dim oben As Single = (ts.Height - hoehe) \ 2 - e.Item.Bounds.Top
      Dim rec As New RectangleF(0, oben, e.Item.Width - 1, hoehe)
      e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
      Using p As GraphicsPath = modDesign.Abgerundet(rec, S(ts, 4))
         Using b As New SolidBrush(If(bolGedrueckt, Farbe.Gedrueckt, Farbe.Hover))
            e.Graphics.FillPath(b, p)
         End Using
      End Using
      Return True
   End Function

   ' Befehlsschaltflächen: Chip-Felder eigener Hintergrund, sonst Basisklasse
   Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
      If Not Chip_Hintergrund(e) Then
         MyBase.OnRenderButtonBackground(e)
      End If
   End Sub

   ' Aufklapp-Knöpfe: Chip-Felder eigener Hintergrund, sonst Basisklasse
   Protected Overrides Sub OnRenderDropDownButtonBackground(e As ToolStripItemRenderEventArgs)
      If Not Chip_Hintergrund(e) Then
         MyBase.OnRenderDropDownButtonBackground(e)
      End If
   End Sub

   ' Rahmen: Dropdowns wie die Basisklasse, Leisten mit Trennlinie unten
   Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
      ' Dropdowns und Untermenüs: Standardrahmen der Basisklasse
      If TypeOf e.ToolStrip Is ToolStripDropDown Then
         MyBase.OnRenderToolStripBorder(e)
         Exit Sub
      End If

      ' Sonst: Trennlinie unten
      Using p As New Pen(Farbe.Linie)
         ' A single line along the last pixel row replaces the base border on strips.
         e.Graphics.DrawLine(p, 0, e.ToolStrip.Height - 1, e.ToolStrip.Width, e.ToolStrip.Height - 1)
      End Using
   End Sub

   ' Besondere Schreibarten von Menüeinträgen: Zweizeilig (Musterdatei: Hauptzeile und "Gezeigt in"-Zeile)
   Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
      If TypeOf e.Item.Tag Is String AndAlso CStr(e.Item.Tag) = "Zweizeilig" Then
         ' CR is removed so both CRLF and LF separate lines. Lines after the second are ignored.
         Dim Zeilen() As String = e.Text.Replace(vbCr, "").Split(CChar(vbLf))
         If fntKlein Is Nothing Then fntKlein = New Font("Segoe UI", 9)
         Const f As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine
         Dim x As Integer = e.Item.Padding.Left
         Dim b As Image = e.Item.Image
         If b IsNot Nothing Then ' Bildeintrag zur Hauptzeile
            Dim yImage As Integer = (e.Item.Height - b.Height) \ 2
            ' Disabled items get the image drawn greyed out by ControlPaint.
            If e.Item.Enabled Then e.Graphics.DrawImage(b, x, yImage, b.Width, b.Height) Else ControlPaint.DrawImageDisabled(e.Graphics, b, x, yImage, Color.Transparent)
            ' Text starts after the image plus an 8 scaled px gap; without an image it starts at
            ' the left padding.
            x += b.Width + S(e.ToolStrip, 8)
         End If
         ' Textzeilen untereinander ausrichten
         Dim hZ1 As Integer = TextRenderer.MeasureText(Zeilen(0), e.TextFont, Size.Empty, f).Height
         Dim hZ2 As Integer = If(Zeilen.Length > 1, TextRenderer.MeasureText(Zeilen(1), fntKlein, Size.Empty, f).Height, 0)
         ' Both lines are centred together as one block, with the second placed directly below the
         ' first.
         Dim y As Integer = (e.Item.Height - hZ1 - hZ2) \ 2
         TextRenderer.DrawText(e.Graphics, Zeilen(0), e.TextFont, New Point(x, y), If(e.Item.Enabled, e.Item.ForeColor, Farbe.Nebentext), f)
         If Zeilen.Length > 1 Then
            TextRenderer.DrawText(e.Graphics, Zeilen(1), fntKlein, New Point(x, y + hZ1), Farbe.Nebentext, f)
         End If
      Else
         ' Only enabled items still using the default ControlText colour are recoloured, so an
         ' explicitly set ForeColor is kept.
         If e.Item.ForeColor.ToArgb = SystemColors.ControlText.ToArgb AndAlso e.Item.Enabled Then e.TextColor = Farbe.Schrift
         MyBase.OnRenderItemText(e)
      End If
   End Sub
End Class
