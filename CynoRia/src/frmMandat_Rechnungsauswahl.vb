''' <summary>
''' Lets the user pick one of three output options by radio button, then runs the matching menu item
''' on frmStrafkosten and closes itself with OK, or closes with Cancel.
''' </summary>
Public Class frmMandat_Rechnungsauswahl

  Private Sub Bildschirm_einpassen(sender As Object, e As EventArgs) Handles MyBase.Load
    In_Bildschirm_einpassen(Me, Nothing)
  End Sub


  Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
    ' Each checked option first hides this dialog, then clicks its menu item on frmStrafkosten.
    If rbStandardbriefkopf.Checked Then
      Me.Hide()
      frmStrafkosten.ToolStripMenuItemStandardbriefkopf.PerformClick()
    End If
    If rbOffenesDokument.Checked Then
      Me.Hide()
      frmStrafkosten.ToolStripMenuItemInOffenesDokumentEinfuegen.PerformClick()
    End If
    If rbVorschau.Checked Then
      Me.Hide()
      frmStrafkosten.ToolStripMenuItemVorschau.PerformClick()
    End If
    ' OK is set even when no option was checked.
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Call Me.Dispose()

  End Sub

  Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Call Me.Dispose()
  End Sub

End Class
