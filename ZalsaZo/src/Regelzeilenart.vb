''' <summary>
''' Regelzeilenart
''' </summary>
''' <remarks>Regelzeilenart kann die Inhalte "Gebühr", "Erhöhung" oder "Kürzung" annehmen.<para></para>
''' Legt fest, ob der Gebührensatz bzw. Gebührenbetrag einer Zeile in die Summe eingerechnet oder abgezogen wird.</remarks>
Public Enum Regelzeilenart
    ''' <summary>
    ''' Gebuehr has value 0 and is the default of an unset variable.
    ''' </summary>
    Gebuehr
    Erhoehung
    Kuerzung
End Enum
