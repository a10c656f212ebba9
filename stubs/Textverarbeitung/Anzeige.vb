' Fenster der Ersatz-Textverarbeitung (Word oder LibreOffice): zeigt den Text jedes offenen
' Dokuments, sobald das Programm die Textverarbeitung sichtbar macht. Kein Editor.
Imports System.ComponentModel

<DesignerCategory("Code")>
Public Class frmAnzeige
    Inherits Form

    Private ReadOnly txtInhalt As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .WordWrap = False}

    Public Sub New(strTitel As String)
        Text = strTitel
        Size = New Size(720, 800)
        Controls.Add(txtInhalt)
    End Sub

    Public Sub Zeigen(docs As IEnumerable(Of clsDokument))
        txtInhalt.Text = String.Join(vbCrLf & New String("-"c, 70) & vbCrLf,
            docs.Select(Function(d) "[" & d.Name & "]" & vbCr & vbCr & d.Anzeigetext).ToArray).Replace(vbLf, vbCr).Replace(vbCr, vbCrLf)
        If Not Visible Then Show()
        txtInhalt.Select(0, 0)
        BringToFront()
    End Sub
End Class
