''' <summary>
''' Wörterbuch für mdlLEDom.MANUAL: Schlüssel und Werte als Text
''' </summary>
Public Class MyDictionary
    Inherits Dictionary(Of String, String)
End Class
