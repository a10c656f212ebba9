''' <summary>
''' Positionsart
''' </summary>
''' <remarks>Positionsart legt fest, um welche Gebühr es sich bei dem Eintrag handelt.</remarks>
Public Enum Positionsart
    ''' <summary>
    ''' Values count up from 0 in this order; reordering renumbers later members.
    ''' </summary>
    Wertgebuehr
    Betragsrahmen
    Festgebuehr
    Bruttogebuehr
    Bezugsgebuehr
    Freibetrag
End Enum
