' Holds one XML-serializable text template with its metadata and builds the text to insert.
' Uebernahmetext trims trailing whitespace from Text and appends the trimmed Fundstelle in
' parentheses, unless Fundstelle is blank or already appears in the text (case-insensitive).
Imports System.Xml.Serialization

<XmlType("Mustertext")> _
Public Class clsMustertext
    Public Sub New()
        ' Each new template gets a 32-digit hex id without hyphens (format "N").
        Id = System.Guid.NewGuid.ToString("N")
        Name = ""
        Text = ""
        Gebiet = "Allgemein"
        Ordner = ""
        Herkunft = "eigen"
        Fundstelle = ""
        VV = ""
        Datum = ""
        Geaendert = Date.Now
    End Sub

    Public Property Id As String
    Public Property Name As String
    Public Property Text As String
    Public Property Gebiet As String
    Public Property Ordner As String
    Public Property Herkunft As String
    Public Property Fundstelle As String
    Public Property VV As String
    Public Property Datum As String
    Public Property VomAnwenderGeaendert As Boolean
    Public Property Geaendert As Date
    Public Function Uebernahmetext() As String
        Uebernahmetext = Me.Text.TrimEnd()
        If Me.Fundstelle.Trim() <> "" AndAlso Uebernahmetext.IndexOf(Me.Fundstelle.Trim(), StringComparison.CurrentCultureIgnoreCase) < 0 Then
            Uebernahmetext &= " (" & Me.Fundstelle.Trim() & ")"
        End If
    End Function

End Class
