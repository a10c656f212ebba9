Imports System.Reflection

''' <summary>Kleines, verschiebbares Symbolfenster, immer im Vordergrund;
''' Linksklick öffnet die Zeiterfassung, Rechtsklick beendet sie.</summary>
<System.ComponentModel.DesignerCategory("Code")>
Public Class frmMini
   Inherits Form

   Private ReadOnly pic As New PictureBox
   Private ReadOnly tip As New ToolTip
   Private ptStart As Point
   Private bolGezogen As Boolean
   Private bolGesetzt As Boolean

   Public Sub New()
      Dim a As Integer = 56 * DpiFaktor  'Dpi skaliert
      Me.FormBorderStyle = FormBorderStyle.None
      Me.ShowInTaskbar = False
      Me.TopMost = True           'immer im Vordergrund
      Me.StartPosition = FormStartPosition.Manual
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None           'Dpi skaliert
      Me.BackColor = Farbe.Flaeche  'zwischenzeitlichen Flash vermeiden
      Me.ClientSize = New Size(a, a)

      pic.Dock = System.Windows.Forms.DockStyle.Fill
      pic.SizeMode = PictureBoxSizeMode.Zoom
      pic.Image = Symbol(a)
      pic.Cursor = Cursors.Hand     'Finger anzeigen
      Me.Controls.Add(pic)
      ' Rechtsklick zum Beenden oder Klick zum erneuten Öffnen der Zeit;
      ' mit gedrückter linker Maustaste lässt sich das Fenster verschieben.
      AddHandler pic.MouseDown, AddressOf Maus_runter
      AddHandler pic.MouseMove, AddressOf Maus_bewegt
      AddHandler pic.MouseUp, AddressOf Maus_hoch
   End Sub

   ''' <summary>Das Fenster wird gezeigt, ohne es zu aktivieren.</summary>
   Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
      Get
         Return True
      End Get
   End Property

   Friend Shared Function Symbol(intGroesse As Integer, Optional strDatei As String = "quanobex-zeit.ico") As Image
      ' Resource names carry the "ZalsaZo." prefix. If none matches, the stream is Nothing and
      ' Programmsymbol is used instead.
      Using st = [Assembly].GetExecutingAssembly.GetManifestResourceStream("ZalsaZo." & strDatei)
         If st IsNot Nothing Then
            Using ic As New Icon(st, intGroesse, intGroesse)
               ' ToBitmap returns a separate Bitmap, so disposing the icon and stream here leaves
               ' the image usable.
               Return ic.ToBitmap
            End Using
         End If
      End Using
      Return Programmsymbol()?.ToBitmap
   End Function

   ''' <summary>Das Fenster zeigen, sofern noch nicht sichtbar, und Tooltip einstellen.</summary>
   Public Sub Zeigen(strText As String)
      ' Only the top-left corner is tested. If it lies on no working area, the window is placed
      ' again.
      If Not Screen.AllScreens.Any(Function(s) s.WorkingArea.Contains(Me.Location)) Then
         bolGesetzt = False
      End If
      If Not bolGesetzt Then  'erstes Anzeigen
         bolGesetzt = True
         Dim r = Screen.PrimaryScreen.WorkingArea
         Me.Location = New Point(r.Right - Me.Width - CInt(80 * DpiFaktor), r.Bottom - Me.Height - CInt(110 * DpiFaktor))
      End If
      tip.SetToolTip(pic, strText)
      If Not Me.Visible Then MyBase.Show()
   End Sub
   ''' <summary>Tooltip einstellen.</summary>
   Public Sub Text_setzen(strText As String)
      tip.SetToolTip(pic, strText)
   End Sub

   Private Sub Maus_runter(sender As Object, e As MouseEventArgs)
      ptStart = e.Location
      bolGezogen = False
   End Sub

   Private Sub Maus_bewegt(sender As Object, e As MouseEventArgs)
      If e.Button = MouseButtons.Left Then
         ' A drag begins once the Manhattan distance exceeds 3 px (2 right plus 2 down is 4).
         ' Smaller movement still counts as a click.
         If Math.Abs(e.X - ptStart.X) + Math.Abs(e.Y - ptStart.Y) > 3 Then bolGezogen = True
         ' ptStart stays in picture coordinates, so adding the offset keeps the grabbed point
         ' under the cursor.
         If bolGezogen Then Me.Location = New Point(Me.Left + e.X - ptStart.X, Me.Top + e.Y - ptStart.Y)
      End If
   End Sub

   Private Sub Maus_hoch(sender As Object, e As MouseEventArgs)
      ' Releasing the right button always ends timing, even after a drag. Any other button
      ' released without a drag raises Oeffnen.
      If e.Button = MouseButtons.Right Then
         RaiseEvent ZeitBeenden()
      ElseIf Not bolGezogen Then
         RaiseEvent Oeffnen()
      End If
   End Sub

   Public Event Oeffnen()
   Public Event ZeitBeenden()
End Class
