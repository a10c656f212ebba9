''' <summary>
''' Vorschussart
''' </summary>
''' <remarks>Vorschussart legt fest, ob es sich um einen Vorschuss auf die Vergütung (kann angerechnet oder gekürzt werden) oder einen Vorschuss auf einen durchlaufenden Posten (wird immer direkt erhöhend gerechnet, selbst bei RA-Vergütung) handelt.</remarks>
Public Enum Vorschussart
    ''' <summary>Vorschuss auf RA-Vergütung</summary>
    Verguetung
    ''' <summary>Vorschuss auf durchlaufenden Posten</summary>
    DurchlaufenderPosten
End Enum
