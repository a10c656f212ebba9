''' <summary>
''' Anrechnungsart
''' </summary>
''' <remarks>Anrechnungsart legt fest, worauf sich der Anrechnungs- oder Kürzungsbetrag bezieht.</remarks>
Public Enum Anrechnungsart
    ''' <summary>
    ''' Satz has value 0, so an unassigned Anrechnungsart reads as Satz.
    ''' </summary>
    Satz
    Betrag
    Fest
    Beratung
    Spezial
End Enum
