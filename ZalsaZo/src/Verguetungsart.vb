''' <summary>
''' Verguetungsart
''' </summary>
Public Enum Verguetungsart
    ''' <summary>
    ''' Wahlanwalt has value 0, the default when nothing is assigned.
    ''' </summary>
    Wahlanwalt
    Pflichtverteidiger
    PKH
End Enum
