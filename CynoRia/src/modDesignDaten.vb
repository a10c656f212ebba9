''' <summary>
''' Vektordaten der Icons und des Logos für modDesign.
''' Platzhalter: die Grafiken liegen nicht vor, daher gibt es keine Icon-Pfade und keine  _
''' Logo-Schichten; ein unbekanntes Icon zeichnet nur sein Hintergrundfeld.
''' </summary>
Friend Module modDesignDaten

    ''' <summary>
    ''' Icon-Name → Base64-Pfaddaten (Int16 Anzahl, Int16-Punkte in Hundertsteln, Typ-Bytes)
    ''' </summary>
    Friend ReadOnly IconDaten As New Dictionary(Of String, String)

    ''' <summary>
    ''' Logo-Schichten, je Schicht Base64-Teile (Int32 Anzahl, Int16-Punkte in 32steln, Typ-Bytes)
    ''' </summary>
    Friend ReadOnly LogoEbenen As String()() = {}

    ''' <summary>
    ''' Farben der Logo-Schichten und der Linie des Premium-Logos (Index 2), als ARGB
    ''' </summary>
    Friend ReadOnly LogoFarben As Integer() = {Farbe.Akzent.ToArgb, Farbe.Summen.ToArgb, Farbe.Markierung.ToArgb}

End Module
