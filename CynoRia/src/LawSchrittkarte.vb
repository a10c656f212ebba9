' Draws a Windows Forms step card: a rounded body with an optional arrow on the top, bottom or
' left, a numbered circle (or a pattern icon when Nummer is 0), a wrapped title and description,
' and an optional row of two buttons. Anpassen sizes the card from a maximum width and the
' measured text. Region_setzen clips the window to the body plus the arrow triangle, and runs
' whenever size, arrow, arrow offset or active state change. OnPaint draws everything and records
' the button rectangles that the mouse handlers hit-test for hover and for raising Schliessen and
' Beenden. Layout paddings are computed identically in Anpassen and OnPaint and must stay in sync.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Schrittkärtchen des Einsteiger-Modus: eine abgerundete Karte mit optionalem Pfeil,
''' Nummernkreis links und Titel/Beschreibung rechts. Karte 0 leitet zu den Musterrechnungen.
''' </summary>
Public Class LawSchrittkarte
    Inherits Control

    ''' <summary>
    ''' Choosing Oben or Unten reserves the arrow height at that edge, Links reserves it as width on
    ''' the left, and Keine reserves nothing.
    ''' </summary>
    Public Enum Pfeilrichtung
        Keine
        Oben
        Unten
        Links
    End Enum

    ''' <summary>
    ''' Changing it neither repaints nor resizes by itself; Anpassen rebuilds the cached title font
    ''' and the size that depend on it.
    ''' </summary>
    <DefaultValue(0)> <Category("Einsteiger")>
    <Description("Schrittnummer; 0 = Karte zu den Musterrechnungen (Muster-Icon, sandfarben)")>
    Public Property Nummer As Integer

    <DefaultValue("")> <Category("Einsteiger")>
    Public Property Titel As String = ""

    <DefaultValue("")> <Category("Einsteiger")>
    Public Property Beschreibung As String = ""

    ''' <summary>
    ''' The setter rebuilds the region because Stiftbreite, and with it the shortening of the arrow
    ''' tip, depends on this flag.
    ''' </summary>
    Private bolAktiv As Boolean
    <DefaultValue(False)> <Category("Einsteiger")>
    <Description("aktueller Schritt (kräftiger Rand)")>
    Public Property Aktiv As Boolean
        Get
            Return bolAktiv
        End Get
        Set(Value As Boolean)
            ' An unchanged value skips rebuilding the region and repainting.
            If Value <> bolAktiv Then
                bolAktiv = Value
                Region_setzen()
                Invalidate()
            End If
        End Set
    End Property

    Private enmPfeil As Pfeilrichtung = Pfeilrichtung.Keine
    <DefaultValue(Pfeilrichtung.Keine)> <Category("Einsteiger")>
    Public Property Pfeil As Pfeilrichtung
        Get
            Return enmPfeil
        End Get
        Set(Value As Pfeilrichtung)
            If Value <> enmPfeil Then
                enmPfeil = Value
                Region_setzen()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is in control pixels; Pfeilpunkte clamps it to at least 14*F from the body's ends.
    ''' </summary>
    Private intPfeilVersatz As Integer
    <DefaultValue(0)> <Category("Einsteiger")>
    <Description("Mitte des Pfeils ab linkem (oben/unten) bzw. oberem Rand (links) in Pixeln")>
    Public Property PfeilVersatz As Integer
        Get
            Return intPfeilVersatz
        End Get
        Set(Value As Integer)
            If Value <> intPfeilVersatz Then
                intPfeilVersatz = Value
                Region_setzen()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Turning this on also makes the card non-compact and widens the text column to at least
    ''' Knopfzeile.
    ''' </summary>
    <DefaultValue(False)> <Category("Einsteiger")>
    <Description("Schaltflächen ""Schließen"" und ""Einsteiger-Modus beenden"" anzeigen")>
    Public Property BeendenAnzeigen As Boolean

    Public Event Schliessen As EventHandler
    Public Event Beenden As EventHandler

    Private Const TEXT_SCHLIESSEN As String = "Schließen"
    Private Const TEXT_BEENDEN As String = "Einsteiger-Modus beenden"
    ''' <summary>
    ''' Filled by OnPaint and empty while the buttons are hidden; OnMouseMove and OnMouseClick
    ''' hit-test against them.
    ''' </summary>
    Private rcSchliessen, rcBeenden As Rectangle
    ''' <summary>
    ''' Hover state: 0 none, 1 Schliessen button, 2 Beenden button.
    ''' </summary>
    Private intMaus As Integer
    ''' <summary>
    ''' Cached title font, created lazily by Titelschrift and disposed in Anpassen and
    ''' OnFontChanged.
    ''' </summary>
    Private fntTitel As Font

    ''' <summary>
    ''' Text width plus 20*F padding; at F = 1.5 that adds 30 px.
    ''' </summary>
    Private Function Knopfbreite(strText As String) As Integer
        Return TextRenderer.MeasureText(strText, Font).Width + CInt(20 * F)
    End Function

    Private ReadOnly Property Knopfhoehe As Integer
        Get
            Return CInt(26 * F)
        End Get
    End Property

    ''' <summary>
    ''' Both buttons with a 14*F gap; this is the minimum text column width when the buttons are
    ''' shown.
    ''' </summary>
    Private ReadOnly Property Knopfzeile As Integer
        Get
            Return Knopfbreite(TEXT_SCHLIESSEN) + CInt(14 * F) + Knopfbreite(TEXT_BEENDEN)
        End Get
    End Property

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        TabStop = False
        Font = New Font("Segoe UI", 9)
    End Sub

    ''' <summary>
    ''' DPI factor as Single; every pixel constant in this class is multiplied by it.
    ''' </summary>
    Private ReadOnly Property F As Single
        Get
            Return CSng(DpiFaktor)
        End Get
    End Property

    ''' <summary>
    ''' The size (9.5 for the pattern card, 10 otherwise) is fixed when the font is created and
    ''' stays until the cache is reset.
    ''' </summary>
    Private Function Titelschrift() As Font
        If fntTitel Is Nothing Then fntTitel = New Font("Segoe UI Semibold", If(Nummer = 0, 9.5!, 10!))
        Return fntTitel
    End Function

    ''' <summary>
    ''' Kompakte Karten: die Musterkarte und Karten ohne Beschreibung und Schaltflächen;
    ''' Titel senkrecht zentriert, Rand oben/unten kleiner.
    ''' </summary>
    Private ReadOnly Property Kompakt As Boolean
        Get
            Return Nummer = 0 OrElse (Beschreibung = "" AndAlso Not BeendenAnzeigen)
        End Get
    End Property

    ''' <summary>
    ''' Pfeilhöhe (px); 0 ohne Pfeil.
    ''' </summary>
    Private ReadOnly Property Pfeilgroesse As Single
        Get
            Return If(Pfeil = Pfeilrichtung.Keine, 0, 9 * F)
        End Get
    End Property

    Private ReadOnly Property Kreis As Single
        Get
            ' Circle diameter, and also the icon size on the pattern card.
            Return If(Nummer = 0, 20 * F, 26 * F)
        End Get
    End Property

    ''' <summary>
    ''' Die abgerundete Körperform, ohne den Pfeil-Raum an der Pfeilseite.
    ''' </summary>
    Private Function Koerper() As RectangleF
        ' The arrow side is shortened by the arrow height so the arrow fits inside the control
        ' bounds; with Oben, Height 80 and F = 1 the body is y 9, height 71.
        Dim sng As Single = Pfeilgroesse
        Select Case Pfeil
            Case Pfeilrichtung.Oben
                Return New RectangleF(0, sng, Width, Height - sng)
            Case Pfeilrichtung.Unten
                Return New RectangleF(0, 0, Width, Height - sng)
            Case Pfeilrichtung.Links
                Return New RectangleF(sng, 0, Width - sng, Height)
            Case Else
                Return New RectangleF(0, 0, Width, Height)
        End Select
    End Function

    ''' <summary>
    ''' Die drei Pfeilpunkte (Basis, Spitze, Basis); die Basis liegt 1 px im Körper,
    ''' die Spitze ist um sngKuerzer verkürzt.
    ''' </summary>
    Private Function Pfeilpunkte(k As RectangleF, Optional sngKuerzer As Single = 0) As PointF()
        ' The base spans ±sngH around the centre, so it is twice as wide as the arrow is tall; the
        ' tip stands sngH - sngKuerzer beyond the body edge.
        Dim sngH As Single = Pfeilgroesse
        Dim sgnHt As Single = sngH - sngKuerzer
        Dim sngX As Single = PfeilVersatz
        Select Case Pfeil
            Case Pfeilrichtung.Oben
                ' Clamp example at F = 1 with a body 200 wide at x 0: offset 5 becomes 14, offset
                ' 300 becomes 186.
                sngX = Math.Max(k.X + 14 * F, Math.Min(sngX, k.Right - 14 * F))
                ' The +1 moves the base one pixel into the body so that the union and the fill
                ' leave no seam.
                Return {New PointF(sngX - sngH, k.Y + 1), New PointF(sngX, k.Y - sgnHt + 1), New PointF(sngX + sngH, k.Y + 1)}
            Case Pfeilrichtung.Unten
                sngX = Math.Max(k.X + 14 * F, Math.Min(sngX, k.Right - 14 * F))
                Return {New PointF(sngX - sngH, k.Bottom - 1), New PointF(sngX, k.Bottom + sgnHt - 1), New PointF(sngX + sngH, k.Bottom - 1)}
            Case Pfeilrichtung.Links
                Dim sngY As Single = Math.Max(k.Y + 14 * F, Math.Min(PfeilVersatz, k.Bottom - 14 * F))
                Return {New PointF(k.X + 1, sngY - sngH), New PointF(k.X - sgnHt + 1, sngY), New PointF(k.X + 1, sngY + sngH)}
            Case Else
                ' Callers check for Nothing before using the points.
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Größe an die maximale Breite und den umbrochenen Text anpassen (inkl. Pfeil-Raum).
    ''' </summary>
    Public Sub Anpassen(intMaxBreite As Integer)
        ' Dropping the cached font lets a changed Nummer pick the matching title size.
        If fntTitel IsNot Nothing Then fntTitel.Dispose()
        fntTitel = Nothing
        Dim intSeite As Integer = CInt(14 * F)
        ' Vertical padding: 8*F for compact cards, 12*F otherwise.
        Dim intY As Integer = CInt((If(Kompakt, 8, 12)) * F)
        Dim intRand As Integer = CInt(10 * F)
        ' Only a left arrow costs width; top and bottom arrows are added to the height below.
        Dim intPfeilmass As Integer = If(Pfeil = Pfeilrichtung.Links, CInt(Pfeilgroesse), 0)
        ' Text column is the maximum width minus arrow, both sides, circle and gap, but never
        ' below 80*F; with F = 1, max 300 and Links, that gives 300-9-28-26-10 = 227.
        Dim intText As Integer = Math.Max(CInt(80 * F), intMaxBreite - intPfeilmass - 2 * intSeite - CInt(Kreis) - intRand)
        Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak
        ' With buttons the column may exceed the requested maximum width.
        If BeendenAnzeigen Then intText = Math.Max(intText, Knopfzeile)

        Dim gr As Size = TextRenderer.MeasureText(Titel, Titelschrift(), New Size(intText, 0), flags)
        Dim intTextbreite As Integer = gr.Width
        Dim intTexth As Integer = gr.Height
        If BeendenAnzeigen Then intTextbreite = Math.Max(intTextbreite, Knopfzeile)
        If Beschreibung <> "" Then
            Dim grB As Size = TextRenderer.MeasureText(Beschreibung, Font, New Size(intText, 0), flags)
            ' The description height is measured again at the final, possibly narrower width, so
            ' the line breaks match the width OnPaint wraps at; Max(…,1) keeps that width
            ' positive.
            intTextbreite = Math.Max(intTextbreite, Math.Min(intText, grB.Width))
            intTexth += CInt(4 * F) + TextRenderer.MeasureText(Beschreibung, Font, New Size(Math.Max(Math.Min(intTextbreite, intText), 1), 0), flags).Height
        End If
        If BeendenAnzeigen Then intTexth += CInt(12 * F) + Knopfhoehe

        ' When buttons are shown, intText is already at least Knopfzeile, so this clamp keeps
        ' them.
        intTextbreite = Math.Min(intTextbreite, intText)
        ' Example at F = 1, no arrow, text 150 wide: 0+28+26+10+150 = 214.
        Dim intK As Integer = intPfeilmass + 2 * intSeite + CInt(Kreis) + intRand + intTextbreite
        ' Height is the larger of circle and text block, plus padding above and below, plus the
        ' arrow for top or bottom.
        Dim intH As Integer = Math.Max(CInt(Kreis), intTexth) + 2 * intY +
            If(Pfeil = Pfeilrichtung.Oben OrElse Pfeil = Pfeilrichtung.Unten, CInt(Pfeilgroesse), 0)
        Size = New Size(intK, intH)
        ' Called explicitly because an unchanged Size raises no OnSizeChanged, yet arrow or active
        ' state may have changed.
        Region_setzen()
        Invalidate()
    End Sub

    Private Function Stiftbreite() As Single
        ' 2*F for the active numbered card, otherwise at least 1 px.
        Return If(Aktiv AndAlso Nummer <> 0, 2 * F, Math.Max(1, F))
    End Function

    Private Sub Region_setzen()
        ' A zero-sized control gets no region.
        If Width <= 0 OrElse Height <= 0 Then Return
        Dim k As RectangleF = Koerper()
        Using gr As GraphicsPath = Abgerundet(k, 10 * F)
            Dim r As New Region(gr)
            ' The region tip is shortened by 1.5 pen widths minus 0.5, so it reaches about half a
            ' pen plus half a pixel past the painted tip line, and the stroke is not cut off.
            Dim pt() As PointF = Pfeilpunkte(k, Math.Max(0!, Stiftbreite() * 1.5! - 0.5!))
            If pt IsNot Nothing Then
                Using grP As New GraphicsPath
                    grP.AddPolygon(pt)
                    r.Union(grP)
                End Using
            End If
            ' The new region is assigned before the old one is disposed, so the control never
            ' holds a disposed region.
            Dim rAlt As Region = Region
            Region = r
            If rAlt IsNot Nothing Then rAlt.Dispose()
        End Using
    End Sub

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)
        Region_setzen()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        ' Areas outside the region are clipped, so clearing the whole surface only colours the
        ' card.
        g.Clear(Farbe.Flaeche)

        Dim farb As Color = If(Nummer = 0, Farbe.BereichMusterRand, If(Aktiv, Farbe.Akzent, Color.FromArgb(201, 220, 230)))
        Dim sng As Single = Stiftbreite()
        Dim k As RectangleF = Koerper()
        ' The rectangle is inset by half the pen width so the stroke lies fully inside the clipped
        ' body; the corner radius shrinks by the same amount to stay concentric.
        Dim a As RectangleF = RectangleF.Inflate(k, -sng / 2, -sng / 2)
        Using gr As GraphicsPath = Abgerundet(a, 10 * F - sng / 2),
                stift As New Pen(farb, sng)
            stift.LineJoin = LineJoin.Round
            g.DrawPath(stift, gr)
            Dim pt() As PointF = Pfeilpunkte(a, sng * 1.5!)
            If pt IsNot Nothing Then
                ' Die Flächenfarbe zwischen Pfeil und Körper verdeckt dort die Randlinie.
                Using brush As New SolidBrush(Farbe.Flaeche)
                    ' The fill runs from the arrow outline to the base points of the same arrow
                    ' computed one pen width further inside, covering the body's border under the
                    ' arrow base.
                    Dim ptAussen() As PointF = Pfeilpunkte(RectangleF.Inflate(a, -sng, -sng), sng * 1.5!)
                    g.FillPolygon(brush, {pt(0), pt(1), pt(2), ptAussen(2), ptAussen(0)})
                End Using
                ' DrawLines, not DrawPolygon, leaves the base open so the arrow flows into the
                ' card.
                g.DrawLines(stift, pt)
            End If
        End Using

        ' These must equal the values in Anpassen, or the text would wrap differently from the
        ' measured size.
        Dim intSeite As Integer = CInt(14 * F)
        Dim intY As Integer = CInt((If(Kompakt, 8, 12)) * F)
        Dim intRand As Integer = CInt(10 * F)

        Dim x As Single = k.X + intSeite
        Dim y As Single = k.Y + intY
        If Nummer = 0 Then
            Using bmp As Bitmap = FluentIcon("MusterOeffnen", IconArt.Muster, CInt(Kreis), False)
                ' The icon is centred vertically in the body instead of aligned with the text top.
                g.DrawImage(bmp, x, k.Y + (k.Height - bmp.Height) / 2, bmp.Width, bmp.Height)
            End Using
        Else
            Dim rc As New RectangleF(x, y, Kreis, Kreis)
            If Aktiv Then
                Using brush As New SolidBrush(Farbe.Akzent)
                    g.FillEllipse(brush, rc)
                End Using
            Else
                Using stift As New Pen(Farbe.Akzent, 2 * F)
                    ' Inset by F so the 2*F pen stays inside the circle's rectangle.
                    g.DrawEllipse(stift, RectangleF.Inflate(rc, -F, -F))
                End Using
            End If
            Using fnt As New Font("Segoe UI Semibold", 10)
                TextRenderer.DrawText(g, CStr(Nummer), fnt, Rectangle.Round(rc),
                                      If(Aktiv, Color.White, Farbe.Akzent),
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
            End Using
        End If

        Dim xT As Integer = CInt(x + Kreis + intRand)
        ' For a card sized by Anpassen this equals its intTextbreite, up to rounding: body width
        ' minus both sides, circle and gap.
        Dim br As Integer = CInt(k.Right) - intSeite - xT
        Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak
        Dim farbT As Color = If(Nummer = 0, Color.FromArgb(110, 71, 16), If(Aktiv, Farbe.Schrift, Farbe.Nebentext))
        Dim gr2 As Size = TextRenderer.MeasureText(Titel, Titelschrift(), New Size(br, 0), flags)
        ' Compact cards centre the title vertically in the body; others start at the top padding.
        Dim yT As Integer = CInt(If(Kompakt, k.Y + (k.Height - gr2.Height) / 2, y))
        TextRenderer.DrawText(g, Titel, Titelschrift(), New Rectangle(xT, yT, br, gr2.Height), farbT, flags)
        yT += gr2.Height
        If Beschreibung <> "" Then
            yT += CInt(4 * F)
            Dim gr3 As Size = TextRenderer.MeasureText(Beschreibung, Font, New Size(br, 0), flags)
            TextRenderer.DrawText(g, Beschreibung, Font, New Rectangle(xT, yT, br, gr3.Height), Farbe.Nebentext, flags)
            yT += gr3.Height
        End If

        ' Reset on every paint so hidden buttons leave empty rectangles that no point hits.
        rcSchliessen = Rectangle.Empty
        rcBeenden = Rectangle.Empty
        If BeendenAnzeigen Then
            yT += CInt(12 * F)
            rcSchliessen = New Rectangle(xT, yT, Knopfbreite(TEXT_SCHLIESSEN), Knopfhoehe)
            rcBeenden = New Rectangle(rcSchliessen.Right + CInt(14 * F), yT, Knopfbreite(TEXT_BEENDEN), Knopfhoehe)
            Knopf_zeichnen(g, rcSchliessen, TEXT_SCHLIESSEN, Farbe.Akzent, intMaus = 1)
            Knopf_zeichnen(g, rcBeenden, TEXT_BEENDEN, Farbe.Nebentext, intMaus = 2)
        End If
    End Sub

    Private Sub Knopf_zeichnen(g As Graphics, rc As Rectangle, strText As String, farb As Color, bolMaus As Boolean)
        ' The half-pixel inset puts the 1 px outline on whole pixels; only the accent-coloured
        ' button gets an accent border.
        Using gr As GraphicsPath = Abgerundet(New RectangleF(rc.X + 0.5!, rc.Y + 0.5!, rc.Width - 1, rc.Height - 1), 6 * F),
                brush As New SolidBrush(If(bolMaus, Farbe.Hover, Farbe.Flaeche)),
                stift As New Pen(If(farb = Farbe.Akzent, Farbe.Akzent, Color.FromArgb(201, 207, 214)))
            g.FillPath(brush, gr)
            g.DrawPath(stift, gr)
        End Using
        TextRenderer.DrawText(g, strText, Font, rc, farb,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Before the first paint both rectangles are empty, so the result is 0.
        Dim x As Integer = If(rcSchliessen.Contains(e.Location), 1, If(rcBeenden.Contains(e.Location), 2, 0))
        Cursor = If(x > 0, Cursors.Hand, Cursors.Default)
        ' Repaints only when the hovered button changes.
        If x <> intMaus Then
            intMaus = x
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If intMaus <> 0 Then
            intMaus = 0
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        ' Uses the rectangles from the last paint; other buttons and areas outside both rectangles
        ' raise nothing.
        If e.Button = MouseButtons.Left Then
            If rcSchliessen.Contains(e.Location) Then
                RaiseEvent Schliessen(Me, EventArgs.Empty)
            ElseIf rcBeenden.Contains(e.Location) Then
                RaiseEvent Beenden(Me, EventArgs.Empty)
            End If
        End If
    End Sub

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        ' Titelschrift recreates the title font on its next use.
        If fntTitel IsNot Nothing Then fntTitel.Dispose()
        fntTitel = Nothing
        MyBase.OnFontChanged(e)
    End Sub

End Class
