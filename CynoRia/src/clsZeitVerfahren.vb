Option Explicit On
Option Strict On

''' <summary>
''' Ein Verfahren (Mandat, Angelegenheit) der Zeiterfassung, wie es clsZeitJournal schreibt  _
''' und clsZeitStand liest.
''' </summary>
Public Class clsZeitVerfahren
    ''' <summary>
    ''' "" bis zum ersten Speichern, dann eine Kennung von clsZeitJournal.Neue_Kennung
    ''' </summary>
    Public Property Id As String = ""
    ''' <summary>
    ''' Geschäftszeichen bzw. Aktenzeichen
    ''' </summary>
    Public Property Zeichen As String = ""
    Public Property Mandant As String = ""
    Public Property Stundensatz1 As Decimal
    ''' <summary>
    ''' 0 = kein zweiter Stundensatz
    ''' </summary>
    Public Property Stundensatz2 As Decimal
    ''' <summary>
    ''' Zeittakt in Minuten, 0 = minutengenau
    ''' </summary>
    Public Property Takt As Integer
    Public Property Rechnungsdatei As String = ""
End Class
