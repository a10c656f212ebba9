' Owner-drawn WinForms controls that replace the standard look of a group box, a button, a
' clickable hint label, a tree view and a side band. Each painting control turns on user painting
' with double buffering in its constructor and does its drawing in OnPaint or OnDrawNode, clearing
' first to the parent's back color so the shape drawn on top blends into its container. Shapes
' come from Abgerundet, colors from Farbe, and sizes are multiplied by DpiFaktor so spacing scales
' with display resolution. Mouse, focus and selection handlers only update small state flags and
' call Invalidate, and the next paint picks the colors from those flags.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Fensterrahmen mit Titel und halbtransparentem Inhalt
''' </summary>
Public Class LawRahmen : Inherits GroupBox

    ''' <summary>
    ''' Title font cache, created in OnPaint from the current Font size only when empty; it is
    ''' cleared when Font changes or the control is disposed, so a stale size is never reused.
    ''' </summary>
    Private fntTitel As Font

    Public Sub New()
        BackColor = Farbe.Flaeche
        ' ResizeRedraw repaints the whole frame on every size change, because the outline spans
        ' the full client area; UserPaint with AllPaintingInWmPaint keeps the base GroupBox from
        ' painting its own border and caption.
        SetStyle(ControlStyles.ResizeRedraw Or
                 ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        ' Dropping the cache here makes the next OnPaint rebuild the title font at the new point
        ' size.
        fntTitel?.Dispose()
        fntTitel = Nothing
        MyBase.OnFontChanged(e)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            ' The font is released only on explicit disposal; on the finalizer path the field is
            ' left alone.
            fntTitel?.Dispose()
            fntTitel = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim fltFaktor As Single = DpiFaktor

        ' Hintergrund ausmalen
        '
        e.Graphics.Clear(If(Parent?.BackColor, SystemColors.Control))

        ' Integrierten Rahmen überlagern durch eigenen
        '
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' The path is inset by half a pixel and shrunk by 1.5, so the 1-pixel pen stroke stays
        ' inside the client area; for a 200-pixel-wide frame it spans x 0.5 to 199. The radius is
        ' 8 logical pixels scaled by DpiFaktor.
        Using pfad As GraphicsPath = Abgerundet(New RectangleF(0.5F, 0.5F, Width - 1.5F, Height - 1.5F), 8 * fltFaktor), pnsFlaeche As New SolidBrush(BackColor), pnsFeder As New Pen(Farbe.Linie)
            e.Graphics.FillPath(pnsFlaeche, pfad)
            e.Graphics.DrawPath(pnsFeder, pfad)
        End Using

        ' jetzt eigenen Text zeichnen
        '
        If fntTitel Is Nothing Then fntTitel = New Font("Segoe UI Semibold", Font.SizeInPoints)
        ' The title goes at a fixed offset of 16,9 logical pixels over the filled shape, and
        ' NoPrefix makes an ampersand in Text show literally instead of marking a mnemonic.
        TextRenderer.DrawText(e.Graphics, Text, fntTitel, New Point(CInt(16 * fltFaktor), CInt(9 * fltFaktor)),
                              Farbe.Schrift, TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix)
    End Sub

End Class

''' <summary>
''' Button painted entirely by itself: bolMaus and bolGedrueckt track hover and press so OnPaint can
''' choose the face color, and Hauptschaltflaeche switches to the accent color set.
''' </summary>
Public Class LawSchaltflaeche : Inherits Button

    Private bolMaus As Boolean
    Private bolGedrueckt As Boolean

    ''' <summary>
    ''' Designer-visible flag, default False, that selects the accent face with white text and a
    ''' white focus ring in OnPaint.
    ''' </summary>
    <DefaultValue(False)>
    <Category("Darstellung")>
    <Description("Hauptschaltfläche des Fensters (Akzentfarbe)")>
    Public Property Hauptschaltflaeche As Boolean

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        bolMaus = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        bolMaus = False
        ' Leaving also clears the pressed flag, so dragging out with the mouse button held shows
        ' the normal face rather than staying pressed.
        bolGedrueckt = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        bolGedrueckt = True
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        bolGedrueckt = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim fltFaktor As Single = DpiFaktor

        ' Hintergrund und Schatten simulieren
        '
        e.Graphics.Clear(If(Parent?.BackColor, SystemColors.Control))

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim clrFlaeche, clrKante, clrSchrift As Color

        ' Three branches are checked in order: disabled overrides everything, then the accent
        ' variant, then the normal one; inside each enabled branch pressed takes precedence over
        ' hover.
        If Not Enabled Then
            clrFlaeche = Farbe.Grund
            clrKante = Farbe.Linie
            clrSchrift = Farbe.Nebentext
        ElseIf Hauptschaltflaeche Then
            clrFlaeche = If(bolGedrueckt, Farbe.Summen, If(bolMaus, Color.FromArgb(36, 110, 147), Farbe.Akzent))
            ' The edge takes the face color, so the accent button shows no separate outline.
            clrKante = clrFlaeche
            clrSchrift = Color.White ' Abweichung
        Else
            clrFlaeche = If(bolGedrueckt, Farbe.Gedrueckt, If(bolMaus, Farbe.Hover, Farbe.Flaeche))
            clrKante = Color.FromArgb(&HD5, &HDA, &HE0) ' Abweichung
            clrSchrift = Farbe.Schrift
        End If

        ' Same half-pixel inset as LawRahmen, with a smaller radius of 6 logical pixels.
        Using pfad As GraphicsPath = Abgerundet(New RectangleF(0.5F, 0.5F, Width - 1.5F, Height - 1.5F), 6 * fltFaktor), pnsFlaeche As New SolidBrush(clrFlaeche), pnsFeder As New Pen(clrKante)
            e.Graphics.FillPath(pnsFlaeche, pfad)
            e.Graphics.DrawPath(pnsFeder, pfad)
        End Using

        ' Eigenen Fokusrahmen zeichnen
        '
        If Focused AndAlso ShowFocusCues Then
            ' The ring starts 2.5 scaled pixels in and shrinks by 5.5 scaled pixels, which at
            ' DpiFaktor 1 leaves a 2-pixel gap to the outer outline on each side.
            Using pfad As GraphicsPath = Abgerundet(New RectangleF(2.5F * fltFaktor, 2.5F * fltFaktor, Width - 5.5F * fltFaktor, Height - 5.5F * fltFaktor), 4 * fltFaktor),
                  pnsFokus As New Pen(If(Hauptschaltflaeche, Color.White, Farbe.Akzent))
                e.Graphics.DrawPath(pnsFokus, pfad)
            End Using
        End If

        ' Text is centered in the whole client rectangle; NoPrefix is not set here, so an
        ' ampersand in Text is treated as a mnemonic marker.
        TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, clrSchrift,
                              TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter)
    End Sub
End Class

''' <summary>
''' Focusable link-like control: a click, Enter or Space calls Hinweis_zeigen with this control, its
''' title and its hint text, and the label is underlined while the mouse is over it.
''' </summary>
Public Class LawHinweis : Inherits Control

    Private bolMaus As Boolean

    <DefaultValue("")>
    <Category("Darstellung")>
    <Description("Überschrift im Hinweisfeld")>
    Public Property Hinweistitel As String

    ''' <summary>
    ''' Hidden from the property grid and not serialized by the designer, so it can only be set in
    ''' code at runtime.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Property Hinweistext As String

    Public Sub New()
        ' Both strings start empty rather than Nothing, matching the declared default of the
        ' title.
        Hinweistitel = ""
        Hinweistext = ""

        ' Selectable together with TabStop lets the control take keyboard focus, which OnKeyDown
        ' and the focus rectangle in OnPaint depend on.
        SetStyle(ControlStyles.ResizeRedraw Or
                 ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.Selectable, True)

        Cursor = Cursors.Hand
        TabStop = True

    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        bolMaus = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        bolMaus = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        ' Focus changes only repaint, because OnPaint reads Focused directly to decide on the
        ' focus rectangle.
        Invalidate()
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        ' Text drives both the measured width and the drawn label, so any change needs a repaint.
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        ' The base Click event is raised before focusing and showing the hint, so subscribers run
        ' first.
        MyBase.OnClick(e)
        Focus()
        Hinweis_zeigen(Me, Hinweistitel, Hinweistext)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Enter and Space act like a click; marking the key handled stops further processing of
        ' it.
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space Then
            e.Handled = True
            Hinweis_zeigen(Me, Hinweistitel, Hinweistext)
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim fltFaktor As Single = DpiFaktor

        ' Hintergrund ausmalen
        '
        e.Graphics.Clear(If(Parent IsNot Nothing, Parent.BackColor, SystemColors.Control))

        ' While hovered, a new underlined font is created for each paint; the Finally block
        ' disposes it only when it is not the control's own Font.
        Dim fntNormal As Font = If(bolMaus, New Font(Font, FontStyle.Underline), Font)
        Try
            Dim flgFormat As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter

            ' Measuring against an empty proposed size with SingleLine yields the natural one-line
            ' width of the text.
            Dim intBreite As Integer = TextRenderer.MeasureText(e.Graphics, Text, fntNormal, Size.Empty, flgFormat).Width

            Using bild As Bitmap = FluentIcon("Rechtshinweis", IconArt.Normal, CInt(16 * fltFaktor), True)
                ' Icon and text are right-aligned as a group: intX is what remains after text, a
                ' 6-pixel scaled gap and the icon, so Width 200, text 120 and icon 16 give intX
                ' 58. Math.Max clamps to 0 when the group is wider, and the content then overflows
                ' on the right.
                Dim intAndock As Integer = CInt(6 * fltFaktor), intX As Integer = Math.Max(0, Width - intBreite - intAndock - bild.Width)
                e.Graphics.DrawImage(bild, intX, CInt(Height - bild.Height) \ 2, bild.Width, bild.Height)
                ' Text starts after the icon and the gap, in a rectangle two pixels wider than the
                ' measured width.
                TextRenderer.DrawText(e.Graphics, Text, fntNormal, New Rectangle(intX + bild.Width + intAndock, 0, intBreite + 2, Height),
                                      Farbe.Akzent, flgFormat)

                ' Fokus
                If Focused AndAlso ShowFocusCues Then ControlPaint.DrawFocusRectangle(e.Graphics, New Rectangle(intX, 0, Width - intX, Height))
            End Using
        Finally
            If fntNormal IsNot Font Then fntNormal.Dispose()
        End Try
    End Sub

End Class

''' <summary>
''' Individuell gezeichneter Navigationsbaum
''' </summary>
Public Class LawBaum : Inherits TreeView

    Public Sub New()
        ' OwnerDrawAll hands every part of each row to OnDrawNode; lines are turned off because
        ' OnDrawNode does not draw them, and HideSelection False keeps the marker visible after
        ' the tree loses focus.
        DrawMode = TreeViewDrawMode.OwnerDrawAll
        BorderStyle = BorderStyle.None
        ShowLines = False
        HideSelection = False
    End Sub

    Protected Overrides Sub OnDrawNode(e As DrawTreeNodeEventArgs)
        ' Rows with no area are skipped entirely, and the base event is not raised for them.
        If Not e.Node Is Nothing AndAlso e.Bounds.Width > 0 AndAlso e.Bounds.Height > 0 Then
            With e.Graphics
                ' Datengrundlage
                Dim sngZoom As Single = DpiFaktor,
                    bolFokus As Boolean = e.Node Is SelectedNode,
                    fntSchrift As Font = If(e.Node.NodeFont, Font),
                    rctBalken As New Rectangle(0, e.Bounds.Y, ClientSize.Width, e.Bounds.Height),
                    rctKnoten As Rectangle = e.Node.Bounds

                ' Hintergrund und Füllfarben
                Using pnsNichts As New SolidBrush(BackColor)
                    ' The background fills the full row width, not just the node bounds, so the
                    ' highlight can span the control.
                    .FillRectangle(pnsNichts, rctBalken)
                End Using

                ' Hintergrundmarkierung für ausgewählten Eintrag
                .SmoothingMode = SmoothingMode.AntiAlias
                If bolFokus Then
                    ' The highlight starts 5 scaled pixels from the left, leaving room for the
                    ' marker bar, and ends one scaled pixel short of the right edge; it is inset 1
                    ' pixel at the top and 2 at the bottom.
                    Using pfad As GraphicsPath = Abgerundet(New RectangleF(5 * sngZoom, rctBalken.Y + 1, rctBalken.Width - 6 * sngZoom, rctBalken.Height - 3),
                        4 * sngZoom), pnsHover As New SolidBrush(Farbe.Hover)
                        .FillPath(pnsHover, pfad)
                    End Using

                    ' Magentafarbene Auswahlmarke
                    Using pfad As GraphicsPath = Abgerundet(New RectangleF(0, rctBalken.Y + (rctBalken.Height - 16 * sngZoom) / 2, 3 * sngZoom, 16 * sngZoom),
                        1.5 * sngZoom), pnsAkzent As New SolidBrush(Farbe.Magenta)
                        ' The marker is 3 by 16 scaled pixels at the left edge, centered in the
                        ' row: in a 24-pixel row at scale 1 it spans y+4 to y+20.
                        .FillPath(pnsAkzent, pfad)
                    End Using
                End If

                ' Symbol zeichnen, wenn Imagelist eingestellt
                Dim intX As Integer = rctKnoten.X
                If ImageList IsNot Nothing AndAlso ImageList.Images.Count > 0 Then
                    ' The index falls back from the node's own index to the tree's default, then
                    ' to 0 if it is still negative or past the list, so Draw always receives a
                    ' valid index.
                    Dim intSymbol As Integer = If(bolFokus, e.Node.SelectedImageIndex, e.Node.ImageIndex)
                    If intSymbol < 0 Then intSymbol = If(bolFokus, SelectedImageIndex, ImageIndex)
                    If intSymbol < 0 OrElse intSymbol >= ImageList.Images.Count Then intSymbol = 0
                    ' The icon sits left of the node bounds with a 3-pixel scaled gap, and intX
                    ' becomes its left edge, from which the expand box is placed.
                    intX = rctKnoten.X - ImageList.ImageSize.Width - CInt(3 * sngZoom)
                    ImageList.Draw(e.Graphics, intX, rctBalken.Y + (rctBalken.Height - ImageList.ImageSize.Height) \ 2, intSymbol)
                End If

                ' +-Box
                If e.Node.Nodes.Count > 0 Then
                    ' Box size is 9 scaled pixels forced odd by Or 1, so there is an exact center
                    ' pixel: at scale 1.5, CInt(13.5) rounds to 14 and Or 1 gives 15. The box is
                    ' centered half an Indent left of intX.
                    Dim intKreuz As Integer = CInt(9 * sngZoom) Or 1,
                        intLeft As Integer = intX - (Indent \ 2) - (intKreuz \ 2), intTop As Integer = rctBalken.Y + (rctBalken.Height - intKreuz) \ 2
                    Dim intMitte As Integer = intLeft + intKreuz \ 2, intVertikal As Integer = intTop + intKreuz \ 2
                    Dim intRand As Integer = CInt(2 * sngZoom)

                    ' Antialiasing is turned off so the 1-pixel box and strokes fall on whole
                    ' pixels.
                    .SmoothingMode = SmoothingMode.None
                    Using pnsLinie As New Pen(Farbe.Nebentext)
                        ' Width and height minus one make the drawn outline cover exactly intKreuz
                        ' pixels.
                        .DrawRectangle(pnsLinie, intLeft, intTop, intKreuz - 1, intKreuz - 1)
                        .DrawLine(pnsLinie, intLeft + intRand, intVertikal, intLeft + intKreuz - 1 - intRand, intVertikal)
                        ' The vertical stroke is added only when collapsed, turning the minus into
                        ' a plus.
                        If Not e.Node.IsExpanded Then .DrawLine(pnsLinie, intMitte, intTop + intRand, intMitte, intTop + intKreuz - 1 - intRand)
                    End Using
                End If

                ' nun der Text
                Dim clrVordergrund As Color = If(bolFokus, Farbe.Summen,
                                            If(e.Node.ForeColor.IsEmpty, Farbe.Schrift, e.Node.ForeColor))
                ' The text rectangle reaches at least to the row's right edge, so text is not
                ' clipped to the node's measured width.
                TextRenderer.DrawText(e.Graphics, e.Node.Text, fntSchrift, New Rectangle(rctKnoten.X, rctBalken.Y, Math.Max(rctKnoten.Width, rctBalken.Right - rctKnoten.X), rctBalken.Height),
                                      clrVordergrund, TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)

                ' Ereignis an die Basisklasse weiterreichen
                MyBase.OnDrawNode(e)
            End With
        End If
    End Sub

    Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
        MyBase.OnAfterSelect(e)

        Invalidate() ' sonst bleibt die alte Markierung stehen
    End Sub

End Class

''' <summary>
''' Tatsächliche Fensterverzierung
''' </summary>
Public Class LawFensterband : Inherits Control

    ''' <summary>
    ''' Wort1 and Wort2 are drawn rotated; Versatz1 and Versatz2 shift them along the rotated text
    ''' axis in logical pixels, since they are applied after the DPI scale transform.
    ''' </summary>
    Public Property Wort1 As String = "RVG"
    Public Property Wort2 As String = "premium"
    Public Property Versatz1 As Single = -33
    Public Property Versatz2 As Single = 24

    Public Sub New()
        ' Vollständig selbst gezeichnet
        '
        SetStyle(ControlStyles.ResizeRedraw Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.UserPaint Or
                 ControlStyles.AllPaintingInWmPaint, True)

        ' The band is only painted and takes no input, so it is left out of tab navigation.
        TabStop = False
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        If Width > 0 AndAlso Height > 0 Then
            Dim gr = e.Graphics
            gr.SmoothingMode = SmoothingMode.AntiAlias
            gr.PixelOffsetMode = PixelOffsetMode.HighQuality
            gr.Clear(If(Parent IsNot Nothing, Parent.BackColor, Farbe.Grund))

            ' Datengrundlagen
            '
            Dim sngZoom As Single = DpiFaktor, sngRadius As Single = 10 * sngZoom

            ' Farbverlaufsfüllung zeichnen
            '
            Using pfad As GraphicsPath = Abgerundet(New RectangleF(-2 * sngRadius, 0, Width + 2 * sngRadius, CSng(Height)), sngRadius),
                  pnsVerlauf As New LinearGradientBrush(New Rectangle(0, -1, Width, Height + 2),
                                                        Color.FromArgb(&H2A, &H7A, &HA0), Color.FromArgb(&H16, &H4A, &H63),
                                                        LinearGradientMode.Vertical)
                ' The rectangle starts two radii left of zero, pushing the left corners outside
                ' the control so only the right side shows curved corners; the brush rectangle
                ' extends one pixel past the top and the bottom.
                gr.FillPath(pnsVerlauf, pfad)
            End Using

            ' Bei maximierten Fenstern ohne abgerundete Ecke zeichnen
            Dim fmFenster As Form = FindForm
            ' The bottom-left bend of the edge line is 8 scaled pixels, and 0 only when the
            ' containing form is maximized.
            Dim sngEcke As Single = If(fmFenster IsNot Nothing AndAlso fmFenster.WindowState = FormWindowState.Maximized, 0, 8 * sngZoom)

            ' Die Kopflinie zeichnen
            '
            Dim sngSchirm As Single = Height - 0.5F
            Using pfad As New GraphicsPath, pnsFeder As New Pen(Color.FromArgb(&HD6, &HE8, &HF1))
                ' The line runs down the left edge at x 0.5, turns through a quarter arc into the
                ' bottom at Height-0.5, then runs right to Width minus 8 scaled pixels, for
                ' example to x 292 in a 300-pixel band at scale 1.
                pfad.AddLine(0.5F, 0, 0.5F, sngSchirm - sngEcke)
                If sngEcke > 0 Then pfad.AddArc(0.5F, sngSchirm - 2 * sngEcke, 2 * sngEcke, 2 * sngEcke, 180, -90)
                pfad.AddLine(0.5F + sngEcke, sngSchirm, Width - sngRadius + 2 * sngZoom, sngSchirm)

                gr.DrawPath(pnsFeder, pfad)
            End Using

            ' Die Textzeichnung
            '
            Dim sngVersatz As Single = 150 * sngZoom

            ' The text is drawn only when the band is at least 270 scaled pixels tall.
            If Height >= 270 * sngZoom Then ' passt in die Fläche?
                ' Textplatzierung
                Dim StateOriginal As GraphicsState = gr.Save
                ' The origin moves to the horizontal center, 150 scaled pixels down; after the
                ' -90° rotation positive x points up on screen, so the text reads bottom to top
                ' and negative Versatz1 moves the bold word downward.
                gr.TranslateTransform(Width / 2, sngVersatz) ' Rotationspunkt
                gr.RotateTransform(-90)
                gr.ScaleTransform(sngZoom, sngZoom)

                ' Und nun zwei Wörter
                '
                ' Vorderwort in Fettdruck
                '
                Dim Merken As GraphicsState = gr.Save
                ' Saving and restoring around the first word keeps its offset from adding to the
                ' second word's offset.
                gr.TranslateTransform(Versatz1, 0)
                Schriftzug(gr, Wort1, "Segoe UI", FontStyle.Bold, 17, 0.5F, 6, Color.White)
                gr.Restore(Merken)

                ' Hintenwort normal und weit auseinander gezogen
                '
                gr.TranslateTransform(Versatz2, 0)
                Schriftzug(gr, Wort2, "Segoe UI Light", FontStyle.Regular, 12, 1.7F, 4, Color.FromArgb(&HD6, &HE8, &HF1))

                ' Restoring the outer state undoes the rotation and scaling, so the accent line is
                ' placed in plain control coordinates.
                gr.Restore(StateOriginal)

                ' Akzentlinie unter dem Schriftzug
                Using pfad As GraphicsPath = Abgerundet(New RectangleF(CSng(Width / 2 - 1.5F * sngZoom), sngVersatz + 66 * sngZoom, 3 * sngZoom, 34 * sngZoom), 1.5F * sngZoom),
                      pnsAkzent As New SolidBrush(Farbe.Magenta)
                    ' The accent line is 3 by 34 scaled pixels, centered on the band's width and
                    ' starting 66 scaled pixels below the rotation point.
                    gr.FillPath(pnsAkzent, pfad)
                End Using
            End If
        End If
    End Sub
End Class
