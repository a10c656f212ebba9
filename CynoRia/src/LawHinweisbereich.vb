''' <summary>
''' Hinweisbereich mit 1..n Zeilen im leisen Grün mit smarten Links.
'''
''' ZEILEN: Jede Zeile besteht aus Teilen, etwa einem kurzen Lead (fett) und
''' einem Text mit optionalen smarten Links. Der Control baut sich den Text
''' daraus - der Volltext für den Tooltip ergibt sich automatisch:
'''
'''     Dim z As New LawHinweisbereich.Zeile
'''     z.Hinzufuegen("⇨  Rechnung", bolFett:=True)
'''     z.Hinzufuegen("Es liegt auch eine Antragsrechnung zum Strafverfahren " &
'''                   "vor. Rechnungen:", bolKuerzbar:=True)
'''     z.Hinzufuegen("Mandat öffnen", "Mandat")
'''
'''     dtg.Zeilen_setzen(lstZeilen)
'''     AddHandler dtg.LinkGeklickt, AddressOf Hw_Link
'''
''' Ein Klick auf das ✕ rechts einer Zeile löst Geschlossen aus.
''' </summary>
Public Class LawHinweisbereich : Inherits Control

    ''' <summary>Eine Zeile des Hinweisbereichs. Teile in Reihenfolge geben den
    ''' Satz (fett, Lead; Text, mit smarten Links); der Volltext ergibt den
    ''' Tooltip. Hervorgehoben bekommt der Balken einen satteren Grünton.</summary>
    Public Class Zeile
        Public ReadOnly Teile As New List(Of Teil)
        Public Schluessel As String = ""
        ''' <summary>Beliebiger Bezug, der mit der Zeile bei LinkGeklickt mitgeliefert wird.</summary>
        Public Bezug As Object
        Public Hervorgehoben As Boolean
        Friend rcZeile, rcSchliessen As Rectangle
        Friend ReadOnly Links As New List(Of KeyValuePair(Of Rectangle, String))

        ''' <summary>
        ''' Appends one part to the end of the row; the order of calls is the order in which OnPaint
        ''' lays the parts out from left to right. A non-empty link makes the part clickable and
        ''' draws it in the semibold font.
        ''' </summary>
        Public Sub Hinzufuegen(ByVal strText As String, _
                               Optional ByVal strLink As String = "", _
                               Optional ByVal bolFett As Boolean = False, _
                               Optional ByVal bolKuerzbar As Boolean = False)
            Me.Teile.Add(New Teil With {.Text = strText, .Link = strLink, .Fett = bolFett, .Kuerzbar = bolKuerzbar})
        End Sub

        ''' <summary>
        ''' Joins the texts of all parts with single spaces, whether or not they get shortened on
        ''' screen, so the tooltip always shows the untruncated sentence. A row with no parts yields
        ''' an empty string.
        ''' </summary>
        Public ReadOnly Property Volltext As String
            Get
                Dim l As New List(Of String)
                For Each t In Me.Teile
                    l.Add(t.Text)
                Next
                Return String.Join(" ", l)
            End Get
        End Property
    End Class
    Public Class Teil
        Public Text As String = ""
        Public Link As String = ""
        Public Fett As Boolean
        Public Kuerzbar As Boolean
    End Class
    ''' <summary>
    ''' Holds the same Zeile objects the caller passed in, not copies, so changes to Hervorgehoben
    ''' or Teile show up at the next repaint.
    ''' </summary>
    Private ReadOnly lstZeilen As New List(Of Zeile)
    Private ReadOnly tip As New ToolTip With {.InitialDelay = 400}
    Private strTip As String = ""
    Private strMausLink As String = ""
    ''' <summary>
    ''' The row and link under the mouse, kept between moves so OnPaint can underline the hovered
    ''' link and OnMouseMove repaints only when either changes.
    ''' </summary>
    Private zMaus As Zeile
    Private fntFett As Font
    Private bmpIcon As Bitmap

    Public Event LinkGeklickt(z As Zeile, ByVal strLink As String)
    Public Event Geschlossen(ByVal z As Zeile)

    Public Sub New()
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or
                    ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        Me.TabStop = False
        Me.BackColor = Color.FromArgb(247, 251, 248)
        Me.Font = New Font("Segoe UI", 9.0!)
    End Sub

    ''' <summary>
    ''' Scale factor applied to every pixel constant below, so layout, hit areas and Hoehe_fuer grow
    ''' together on high-DPI screens.
    ''' </summary>
    Private ReadOnly Property F As Single
        Get
            Return CSng(DpiFaktor)
        End Get
    End Property

	''' <summary>Die aktuell angezeigten Zeilen (als Kopie).</summary>
	<ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
	Public ReadOnly Property Zeilen As List(Of Zeile)
		Get
			' A new list holding the same Zeile references, so adding or removing entries does not
			' touch the displayed rows.
			Return New List(Of Zeile)(lstZeilen)
		End Get
	End Property

    ''' <summary>Setzt die Zeilen. Leere Liste oder Nothing = keine Zeile.</summary>
    Public Sub Zeilen_setzen(ByVal lst As List(Of Zeile))
        Me.lstZeilen.Clear()
        If lst IsNot Nothing Then
            Me.lstZeilen.AddRange(lst)
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>Benötigte Bereichs-Höhe für n Zeilen (0 = keine Zeile).</summary>
    Public Function Hoehe_fuer(ByVal n As Integer) As Integer
        If n <= 0 Then
            Return 0
        Else
            ' Mirrors the paint layout: 10 top margin, 28 per row, 4 between rows, 10 bottom
            ' margin. For n = 2 at F = 1 this gives 10 + 56 + 4 + 10 = 80.
            Return CInt((10 + n * 28 + (n - 1) * 4 + 10) * F)
        End If
    End Function

    ''' <summary>
    ''' Created lazily from the current font size and cached until OnFontChanged disposes it, so
    ''' measuring and drawing use the same font object.
    ''' </summary>
    Private Function Fettschrift() As Font
        If Me.fntFett Is Nothing Then
            Me.fntFett = New Font("Segoe UI Semibold", Me.Font.SizeInPoints)
        End If
        Return Me.fntFett
    End Function

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        If Me.fntFett IsNot Nothing Then Me.fntFett.Dispose()
        Me.fntFett = Nothing : MyBase.OnFontChanged(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(Me.BackColor)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Using stift As New Pen(Farbe.Linie)
            g.DrawLine(stift, 0, 0, Me.Width, 0)
        End Using
        If Me.bmpIcon Is Nothing Then Me.bmpIcon = FluentIcon("Anrechnung", IconArt.Gruen, CInt(16 * F), False)
        Dim fo = TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter _
               Or TextFormatFlags.NoPadding
        Dim iAbstand As Integer = CInt(4 * F)
        For i = 0 To Me.lstZeilen.Count - 1
            Dim z As Zeile = Me.lstZeilen(i)
            ' Link rectangles are rebuilt on every paint, so hit testing always follows the last
            ' drawn layout.
            z.Links.Clear()
            ' Row i starts at 10 + i*32, which is the 28 row height plus the 4 gap used in
            ' Hoehe_fuer.
            Dim rc As New Rectangle(CInt(16 * F), CInt((10 + i * 32) * F),
                Me.Width - CInt(32 * F), CInt(28 * F))
            z.rcZeile = rc
            Using pfad = Abgerundet(New RectangleF(rc.X + 0.5!, rc.Y + 0.5!, rc.Width - 1, rc.Height - 1), 6 * F)
                Using pinsel As New SolidBrush(If(z.Hervorgehoben, Farbe.TonGruen, Farbe.Flaeche))
                    g.FillPath(pinsel, pfad)
                End Using
                If Not z.Hervorgehoben Then
                    Using stift As New Pen(Color.FromArgb(207, 229, 215))
                        g.DrawPath(stift, pfad)
                    End Using
                End If
            End Using

            g.DrawImage(Me.bmpIcon, rc.X + CInt(10 * F), rc.Y + (rc.Height - Me.bmpIcon.Height) \ 2, Me.bmpIcon.Width, Me.bmpIcon.Height)

            ' Text starts after the 16-pixel icon and ends 30 before the right edge, leaving room
            ' for the close cross.
            Dim xBeginn As Integer = rc.X + CInt(34 * F)
            Dim xEnde As Integer = rc.Right - CInt(30 * F)
            Dim lstB As New List(Of Integer)
            Dim iGesamt As Integer = 0
            For Each t In z.Teile
                ' Parts with a link are measured in the semibold font because that is the font
                ' they are drawn in.
                Dim b As Integer = TextRenderer.MeasureText(g, t.Text,
                    If(t.Fett OrElse t.Link <> "", Fettschrift(), Me.Font), Size.Empty, fo).Width
                lstB.Add(b) : iGesamt += b + iAbstand
            Next
            ' The sum includes one gap too many, since only gaps between parts count. Example:
            ' widths 100, 350, 80 with gap 4 give 538; with 400 available the overflow is 138.
            Dim iUeberlang As Integer = iGesamt - iAbstand - (xEnde - xBeginn)
            If iUeberlang > 0 Then
                For j = 0 To z.Teile.Count - 1
                    If z.Teile(j).Kuerzbar Then
                        ' Only the first shortenable part is reduced, never below 30*F. In the
                        ' example 350 becomes 212; any remaining excess is cut off by the
                        ' right-edge clamp below.
                        lstB(j) = Math.Max(CInt(30 * F), lstB(j) - iUeberlang) : Exit For
                    End If
                Next
            End If
            For j = 0 To z.Teile.Count - 1
                Dim t As Teil = z.Teile(j)
                ' Once space runs out, the remaining parts are neither drawn nor registered as
                ' links, so they cannot be clicked.
                If xBeginn >= xEnde Then Exit For
                Dim segment As New Rectangle(xBeginn, rc.Y, Math.Min(lstB(j), xEnde - xBeginn), rc.Height)
                Dim bolLink As Boolean = t.Link <> ""
                Dim fnt = If(t.Fett OrElse bolLink, Fettschrift(), Me.Font)
                ' Matches by link text, so every part in the hovered row with the same link is
                ' underlined together.
                Dim bolUnter As Boolean = bolLink AndAlso z Is Me.zMaus AndAlso t.Link = Me.strMausLink
                If bolUnter Then fnt = New Font(fnt, FontStyle.Underline)
                Try
                    TextRenderer.DrawText(g, t.Text, fnt, segment, If(bolLink, Farbe.Gruen, Color.FromArgb(30, 77, 51)), fo _
                                      Or TextFormatFlags.EndEllipsis)
                Finally
                    ' Only the underlined font is created here; the shared semibold font and the
                    ' control font must not be disposed.
                    If bolUnter Then fnt.Dispose()
                End Try
                If bolLink Then z.Links.Add(New KeyValuePair(Of Rectangle, String)(segment, t.Link))
                xBeginn += segment.Width + iAbstand
            Next

            ' A 20-pixel square 26 from the right edge, vertically centred; the X is drawn from
            ' its centre, 4*F in each direction.
            z.rcSchliessen = New Rectangle(rc.Right - CInt(26 * F), rc.Y + (rc.Height - CInt(20 * F)) \ 2, CInt(20 * F), CInt(20 * F))
            Using stift As New Pen(Color.FromArgb(74, 107, 87), 1.4! * F)
                Dim i2 As Single = 4 * F, cx As Single = z.rcSchliessen.X + z.rcSchliessen.Width / 2.0!, cy As Single = z.rcSchliessen.Y + z.rcSchliessen.Height / 2.0!
                g.DrawLine(stift, cx - i2, cy - i2, cx + i2, cy + i2)
                g.DrawLine(stift, cx - i2, cy + i2, cx + i2, cy - i2)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Returns the row containing the point, or Nothing. The close box wins over links, and a row
    ''' is still returned when no link was hit. Before the first paint all rectangles are empty, so
    ''' nothing matches.
    ''' </summary>
    Private Function Treffer(ByVal pt As Point, ByRef strLink As String, ByRef bolSchliessen As Boolean) As Zeile
        strLink = "" : bolSchliessen = False
        For Each z In Me.lstZeilen
            If z.rcZeile.Contains(pt) Then
                If z.rcSchliessen.Contains(pt) Then
                    bolSchliessen = True : Return z
                End If
                For Each l In z.Links
                    If l.Key.Contains(pt) Then
                        strLink = l.Value : Return z
                    End If
                Next
                Return z
            End If
        Next
        Return Nothing
    End Function

	Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
		MyBase.OnMouseMove(e)
		Dim strLink As String = "", bolSchliessen As Boolean
		Dim z = Me.Treffer(e.Location, strLink, bolSchliessen)
		' The hand cursor shows only over a link or the close box, not over plain row text.
		Me.Cursor = If(strLink <> "" OrElse bolSchliessen, Cursors.Hand, Cursors.Default)
		If z IsNot Me.zMaus OrElse strLink <> Me.strMausLink Then
			Me.zMaus = z : Me.strMausLink = strLink : Me.Invalidate()
		End If
		Dim strTipNeu As String = If(bolSchliessen, "Hinweis ausblenden (bis die Rechnung geschlossen wird)", If(z IsNot Nothing, z.Volltext, ""))
		' The tooltip is reassigned only when its text changes, not on every mouse move.
		If strTipNeu <> Me.strTip Then
			Me.strTip = strTipNeu : tip.SetToolTip(Me, strTipNeu)
		End If
	End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        ' Clears the hover state so any underline disappears once the mouse leaves the control.
        If Me.zMaus IsNot Nothing Then
            Me.zMaus = Nothing : Me.strMausLink = "" : Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        ' A left click on a row outside any link or the close box raises no event.
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim strLink As String = "", bolSchliessen As Boolean
        Dim z = Me.Treffer(e.Location, strLink, bolSchliessen)
        If z IsNot Nothing Then
            If bolSchliessen Then
                RaiseEvent Geschlossen(z)
            ElseIf strLink <> "" Then
                RaiseEvent LinkGeklickt(z, strLink)
            End If
        End If
    End Sub
End Class
