''' <summary>
''' Tätigkeitsliste der Zeitvergütung bearbeiten und speichern
''' </summary>
Public Class frmTaetigkeiten
    Inherits Form

    Public Sub New(ByVal lstTaetigkeiten As List(Of String))
        Throw New NotImplementedException("[5/10]")
    End Sub
End Class
