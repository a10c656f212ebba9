''' <summary>
''' Vorgaben der Zeiterfassung, für CynoRia und ZalsaZo
''' </summary>
Public Module modZeitVorgaben

    ''' <summary>
    ''' Tätigkeiten, wenn System\taetigkeiten.txt fehlt; "…" am Ende heißt: vom Anwender zu ergänzen
    ''' </summary>
    Public ReadOnly Property StandardTaetigkeiten As String() = {"Aktenstudium", "Besprechung mit Mandant", "Telefonat …", "Schriftsatz", "Gerichtstermin", "Recherche", "Korrespondenz …", "Fahrt"}

End Module
