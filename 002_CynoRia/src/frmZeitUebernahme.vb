''' <summary>
''' Offene Einträge der Zeiterfassung zur Übernahme in die Vergütungsvereinbarung auswählen
''' </summary>
Public Class frmZeitUebernahme
    Inherits Form

    Public ReadOnly Property Hat_Eintraege As Boolean
    Public ReadOnly Property Auswahl As New List(Of clsZeitEintrag)

    Public Sub New(ByVal stand As clsZeitStand, ByVal strGeschaeftszeichen As String)
        Throw New NotImplementedException("[4/10]")
    End Sub
End Class
