' Paints a menu strip as one segmented pill rail. The background fills the strip and then draws a
' rounded rail over its full size. Border and separators draw nothing, so buttons sit directly on
' the rail. A checked button becomes a raised pill with a soft shadow, and a hovered button a
' lighter pill. Text is centred on each button and drawn bold for the checked one, using a bold
' font that is cached per renderer.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D

Imports CynoRia.modDesign

<System.ComponentModel.DesignerCategory("Code")>
Friend Class clsSegmentRenderer
   Inherits ToolStripRenderer

   ' Menüleiste als gruppiertes Segmentband ##############################################

   Private fntFettBasis As Font
   Private fntFett As Font

   Private Shared ReadOnly Schiene As Color = Color.FromArgb(236, 238, 241)

   ' DPI-Skalierung für Rundung und Abstände
   Private Shared Function S(ts As ToolStrip, n As Single) As Single
      ' Unlike the integer variant in the band renderer, the value is not rounded; the ts argument
      ' is unused.
      Return CSng(n * DpiFaktor)
   End Function

   Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
      ' Grund unter der Schiene
      Dim ts As ToolStrip = e.ToolStrip
      Using b As New SolidBrush(ts.BackColor)
         e.Graphics.FillRectangle(b, e.AffectedBounds)
      End Using
      ' Die Schiene: abgerundeter Pillenbalken
      e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
      ' Subtracting 1 keeps the right and bottom edges of the antialiased rail inside the strip.
      Dim rec As New RectangleF(0, 0, ts.Width - 1, ts.Height - 1)
      Using p As GraphicsPath = modDesign.Abgerundet(rec, S(ts, 8))
         Using br As New SolidBrush(Schiene)
            e.Graphics.FillPath(br, p)
         End Using
      End Using
   End Sub

   ' Kein Rahmen, kein Trennstrich zwischen den Knöpfen
   Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
   End Sub

   Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
   End Sub

   ' Aktiver Knopf: schwebende Pille mit Schatten; Hover: helle Pille; sonst bleibt die Schiene sichtbar
   Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
      Dim item As ToolStripButton = TryCast(e.Item, ToolStripButton)
      ' Only ToolStripButtons get a pill; other items keep the bare rail.
      If item Is Nothing Then Exit Sub

      Dim ts As ToolStrip = e.ToolStrip
      Dim rec As New RectangleF(0, 0, e.Item.Width - 1, e.Item.Height - 1)
      e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

      If item.Checked Then
         ' The shadow is the same pill shifted down 1 scaled px in a translucent dark colour. The
         ' surface pill is then drawn over it at the original position, leaving a thin shadow edge
         ' at the bottom.
         Using pfad As GraphicsPath = modDesign.Abgerundet(New RectangleF(rec.X, rec.Y + S(ts, 1), rec.Width, rec.Height), S(ts, 6))
            Using b As New SolidBrush(Color.FromArgb(28, 16, 24, 40))
               e.Graphics.FillPath(b, pfad)
            End Using
         End Using
         Using pfad As GraphicsPath = modDesign.Abgerundet(rec, S(ts, 6))
            Using b As New SolidBrush(Farbe.Flaeche)
               e.Graphics.FillPath(b, pfad)
            End Using
         End Using
      ElseIf item.Selected Then
         Using pfad As GraphicsPath = modDesign.Abgerundet(rec, S(ts, 6))
            Using b As New SolidBrush(Color.FromArgb(246, 247, 249))
               e.Graphics.FillPath(b, pfad)
            End Using
         End Using
      End If
   End Sub

   ' Aktiver Text ist fett: fette Fassung der Grundschrift, zwischengespeichert
   Private Function Fett(fnt As Font) As Font
      ' The bold font is rebuilt only when the base font changes. The previous bold font is
      ' disposed first, so one bold font exists per renderer.
      If fntFett Is Nothing OrElse Not fnt.Equals(fntFettBasis) Then
         fntFettBasis = fnt
         If fntFett IsNot Nothing Then fntFett.Dispose()
         fntFett = New Font(fnt, FontStyle.Bold)
      End If
      Return fntFett
   End Function

   Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
      Dim bolAktiv As Boolean = (TypeOf e.Item Is ToolStripButton AndAlso TryCast(e.Item, ToolStripButton).Checked)
      Dim fntSchrift As Font = If(bolAktiv, Fett(e.TextFont), e.TextFont)
      ' The full item rectangle at the origin is used instead of the supplied text rectangle, so
      ' text is centred on the whole button.
      Dim rcAngepasst As Rectangle = New Rectangle(Point.Empty, e.Item.Size)
      ' HidePrefix keeps "&" mnemonics from being shown as underlines. Unchecked items use the
      ' secondary text colour.
      TextRenderer.DrawText(e.Graphics, e.Text, fntSchrift, rcAngepasst, If(bolAktiv, Farbe.Schrift, Farbe.Nebentext), TextFormatFlags.HidePrefix Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter)
   End Sub

End Class
