' Shapes a template collection as XML root "Mustertexte", with folders under "Ordnerliste" and
' templates under "Texte". The constructor starts both lists empty.
Imports System.Xml.Serialization

<XmlType("Ordner")> _
Public Class clsMustertextOrdner
    Public Sub New()
        Gebiet = ""
        Name = ""
    End Sub
    Public Property Gebiet As String
    Public Property Name As String
End Class

<XmlRoot("Mustertexte")> _
Public Class clsMustertextSammlung
    Public Sub New()
        Ordner = New List(Of clsMustertextOrdner)
        Texte = New List(Of clsMustertext)
    End Sub
    <XmlArray("Ordnerliste")> _
    Public Property Ordner As List(Of clsMustertextOrdner)
    <XmlArray("Texte")> _
    Public Property Texte As List(Of clsMustertext)
    Public Property StrafkostenUebernommen As Boolean

End Class
