''' <summary>
''' Enum values are implicit integers from 0, so reordering them changes any stored numbers.
''' </summary>
Public Enum Regelzeilenart
    Gebuehr
    Erhoehung
    Kuerzung
End Enum

Public Enum Positionsart
    Wertgebuehr
    Betragsrahmen
    Festgebuehr
    Bruttogebuehr
    Bezugsgebuehr
    Freibetrag
End Enum

Public Enum Anrechnungsart
    Satz
    Betrag
    Fest
    Beratung
    Spezial
End Enum

Public Enum Vorschussart
    Verguetung
    DurchlaufenderPosten
End Enum

Public Enum Verguetungsart
    Wahlanwalt
    Pflichtverteidiger
    PKH
End Enum
