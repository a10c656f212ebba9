' Defines styled Windows Forms strips and a label. Each constructor sets a renderer and a
' background colour from Farbe, so a form gets the shared look just by using these types.
' LawUmschalter resizes its visible buttons into equal segments that fill the strip. LawPille
' paints its text on a rounded shape, with one centred row per text line.
Imports System.Windows.Forms

''' <summary>
''' Menü
''' </summary>
Public Class LawMenue
    Inherits MenuStrip

    Public Sub New()

        Renderer = New clsDesignRenderer(False)
        BackColor = Farbe.Flaeche

    End Sub

End Class

''' <summary>
''' Symbolleiste
''' </summary>
Public Class LawLeiste
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()

        Renderer = New clsDesignRenderer(False)
        GripStyle = ToolStripGripStyle.Hidden
        BackColor = Farbe.Flaeche

    End Sub

End Class

''' <summary>
''' Info-Balken
''' </summary>
Public Class LawBand
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()

        Renderer = New clsDesignRenderer(True)
        GripStyle = ToolStripGripStyle.Hidden
        BackColor = Farbe.WertBand
        ' The band's size is set by its container or caller, not taken from its items.
        AutoSize = False

    End Sub

End Class

''' <summary>
''' Umschalter
''' </summary>
Public Class LawUmschalter
    Inherits ToolStrip

    ''' <summary>
    ''' Guards against re-entry, because resizing the items below raises layout again on this strip.
    ''' The Finally clears it even if resizing throws.
    ''' </summary>
    Private bolLayout As Boolean
    Public Sub New()
        MyBase.New()

        Renderer = New clsSegmentRenderer
        GripStyle = ToolStripGripStyle.Hidden
        BackColor = Farbe.Flaeche
        AutoSize = False
        ' The buttons are always squeezed into the strip, so none may move into an overflow menu.
        CanOverflow = False

    End Sub

    Protected Overrides Sub OnLayout(e As System.Windows.Forms.LayoutEventArgs)

        If Not bolLayout Then

            bolLayout = True

            Try

                Dim lstKnoepfe As New List(Of ToolStripItem)
                For Each tstKnopf As ToolStripItem In Items
                    ' Hidden items and non-button items such as separators get no segment.
                    If tstKnopf.Available AndAlso TypeOf tstKnopf Is ToolStripButton Then
                        lstKnoepfe.Add(tstKnopf)
                    End If
                Next

                If lstKnoepfe.Count > 0 Then

                    Dim rctFeld As Rectangle = DisplayRectangle
                    ' Integer division, floored at 10 pixels. Example: a width of 301 with 3
                    ' buttons gives 100 each, and the last gets 301 - 200 = 101, so the remainder
                    ' lands on the last segment.
                    Dim intBreite As Integer = Math.Max(rctFeld.Width \ lstKnoepfe.Count, 10)
                    For intIndex As Integer = 0 To lstKnoepfe.Count - 1

                        lstKnoepfe(intIndex).AutoSize = False
                        lstKnoepfe(intIndex).Margin = Padding.Empty
                        lstKnoepfe(intIndex).Size = New Size(If(intIndex = lstKnoepfe.Count - 1, rctFeld.Width - intBreite * (lstKnoepfe.Count - 1), intBreite), rctFeld.Height)

                    Next

                End If

            Finally

                bolLayout = False

            End Try

        End If

        ' Base layout runs on every call, including re-entrant ones, so it positions the items
        ' with the sizes just set.
        MyBase.OnLayout(e)

    End Sub

End Class

''' <summary>
''' Pille
''' </summary>
Public Class LawPille
    Inherits Label

    Public Sub New()

        BackColor = Farbe.Summen
        ForeColor = Color.White

        ' UserPaint hands all drawing to OnPaint, and double buffering keeps the repaint from
        ' flickering.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)

    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        ' Fills the corners outside the rounded shape with the parent's colour, so they look
        ' transparent.
        e.Graphics.Clear(If(Parent Is Nothing, SystemColors.Control, Parent.BackColor))

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Dropping CR first makes CRLF and LF text split the same way.
        Dim strZeilen() As String = Text.Replace(vbCr, "").Split(vbLf)

        ' Half the height gives fully round ends on one line; a height of 41 gives radius 20. With
        ' several lines the radius is capped at half of one text line plus vertical padding, so
        ' the corners don't become one tall semicircle.
        Dim intKreis As Single = (Height - 1) / 2.0F
        If strZeilen.Length > 1 Then
            intKreis = Math.Min(intKreis, (Font.Height + Padding.Vertical) / 2.0F)
        End If
        ' Width-1 and Height-1 keep the right and bottom edges inside the drawable area.
        Using evaPfad As Drawing2D.GraphicsPath = modDesign.Abgerundet(New RectangleF(0, 0, Width - 1, Height - 1), intKreis)
            Using eviPinsel As New SolidBrush(BackColor)
                e.Graphics.FillPath(eviPinsel, evaPfad)
            End Using
        End Using

        If strZeilen.Length > 1 Then

            ' Rows share the height minus padding. Example: height 50, vertical padding 6 and 2
            ' lines give rows of 22 each, starting at Padding.Top.
            Dim intHoehe As Integer = (Height - Padding.Vertical) \ strZeilen.Length
            For intIndex As Integer = 0 To strZeilen.Length - 1

                ' NoPrefix shows an ampersand literally instead of as a mnemonic underline.
                TextRenderer.DrawText(e.Graphics, strZeilen(intIndex), Font, New Rectangle(0, Padding.Top + intIndex * intHoehe, Width, intHoehe), ForeColor, TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)

            Next

        Else

            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)

        End If

    End Sub


End Class
