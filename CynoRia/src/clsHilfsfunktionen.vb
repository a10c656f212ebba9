Public Class clsHilfsfunktionen
	Function TextMarkieren(tb As TextBox) As TextBox
		Dim MarkierLaenge As Integer
		MarkierLaenge = Len(tb.Text)
		tb.SelectionStart = 0
		tb.SelectionLength = MarkierLaenge
		Return tb
	End Function

	''' <summary>
	''' Non-numeric input shows a message and returns -1, the same value a numeric entry of "-1"
	''' yields.
	''' </summary>
	Function ZahlPruefen(strZahl As String) As Double
		If IsNumeric(strZahl) Then
			'Zahl
			Return CDbl(strZahl)
		Else
			'Keine Zahl
			MsgBox("Sie haben keine Zahl in das Feld eingetragen." & vbNewLine _
						& "Möglicherweise haben Sie ein unzulässiges Zeichen benutzt." & vbNewLine _
						& "Bitte überprüfen Sie Ihre Eingaben.", MsgBoxStyle.Information, "QuanoBex RVG premium: Falscher Eintrag")
			Return -1
		End If
	End Function
	Function Fenstergroesse_setzen(Formular As Form) As String
		If (Formular.Name = "frmStrafkosten") Then

			' Position and size go to the default instance frmStrafkosten; only the name of the
			' passed form is checked.
			Dim form As Form = frmStrafkosten

			' Falls du gespeicherte Position/Größe verwendest:
			Dim desired As System.Drawing.Rectangle = New System.Drawing.Rectangle(intLinks, intOben, Math.Max(intBreite, form.MinimumSize.Width), Math.Max(intHoehe, form.MinimumSize.Height))

			' Arbeitsfläche des Monitors finden, auf dem der größte Teil liegt
			Dim workingArea As System.Drawing.Rectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
			' The first screen whose working area overlaps the saved rectangle wins; if none does,
			' the primary screen's working area stays.
			For Each scr As System.Windows.Forms.Screen In System.Windows.Forms.Screen.AllScreens
				If scr.WorkingArea.IntersectsWith(desired) Then
					workingArea = scr.WorkingArea
					Exit For
				End If
			Next

			' Falls gespeicherte Größe ungültig (0) ist, vorab Fensterbereich initialisieren
			If intBreite <= 0 OrElse intHoehe <= 0 Then
				' A saved width or height of zero or less makes the window fill the whole working
				' area.
				desired = New System.Drawing.Rectangle(workingArea.Left, workingArea.Top, workingArea.Width, workingArea.Height)
			End If

			' Größe nicht größer als Arbeitsfläche, aber nicht kleiner als MinimumSize
			Dim w As Integer = Math.Min(desired.Width, workingArea.Width)
			Dim h As Integer = Math.Min(desired.Height, workingArea.Height)

			' Position so setzen, dass das Fenster innerhalb der Arbeitsfläche bleibt
			Dim x As Integer = Math.Min(Math.Max(desired.Left, workingArea.Left), workingArea.Right - w)
			Dim y As Integer = Math.Min(Math.Max(desired.Top, workingArea.Top), workingArea.Bottom - h)

			form.StartPosition = System.Windows.Forms.FormStartPosition.Manual
			form.WindowState = System.Windows.Forms.FormWindowState.Normal  ' erst normal setzen, damit Bounds gesetzt werden können
			form.SetBounds(x, y, w, h)

			' Maximizing after SetBounds keeps the clamped bounds as the restore size.
			If intMaximiert = 1 Then
				form.WindowState = System.Windows.Forms.FormWindowState.Maximized
			End If
			Dim split As System.Windows.Forms.SplitContainer = frmStrafkosten.SplitContainerMain
			' Example: a saved 800 on a 1000-wide container is capped to 600, so the second panel
			' keeps 400 pixels; the result never drops below 290.
			Dim desiredSplit As Integer = If(intSplitter >= 290, intSplitter, 290)
			' SplitterDistance darf nicht größer als Breite minus Panel2MinSize sein
			desiredSplit = Math.Min(desiredSplit, Math.Max(split.Width - 400, 290))
			' An invalid distance for the current container size is ignored and the splitter stays
			' where it is.
			Try
				split.SplitterDistance = desiredSplit
			Catch ex As Exception
			End Try

		End If

		Return Formular.Name
	End Function
	Function Fenstergroesse_speichern(Formular As Form) As String
		If (Formular.Name = "frmStrafkosten") Then

			Dim frm As Form = frmStrafkosten
			' Bounds im Normalmodus zurückgeben (RestoreBounds wird verwendet, wenn maximiert/minimiert)
			Dim b As System.Drawing.Rectangle = If(frm.WindowState = System.Windows.Forms.FormWindowState.Normal, frm.Bounds, frm.RestoreBounds)
			intLinks = b.Left
			intOben = b.Top
			intBreite = b.Width
			intHoehe = b.Height
			' 1 and 0 match the check in Fenstergroesse_setzen.
			intMaximiert = If(frm.WindowState = System.Windows.Forms.FormWindowState.Maximized, 1, 0)
			intSplitter = frmStrafkosten.SplitContainerMain.SplitterDistance

		End If

		Return Formular.Name
	End Function
End Class
