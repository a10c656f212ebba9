Option Explicit On
Option Strict On

''' <summary>
''' Ein Zeiteintrag der Zeiterfassung, wie ihn clsZeitJournal schreibt und clsZeitStand liest.
''' </summary>
Public Class clsZeitEintrag
    ''' <summary>
    ''' "" bis zum ersten Speichern, dann eine Kennung von clsZeitJournal.Neue_Kennung
    ''' </summary>
    Public Property Id As String = ""
    Public Property VerfahrenId As String = ""
    Public Property Person As String = ""
    Public Property Taetigkeit As String = ""
    ''' <summary>
    ''' Dateiname der Rechnung, in die der Eintrag übertragen wurde; "" = nicht übertragen
    ''' </summary>
    Public Property UebertragenIn As String = ""
    ''' <summary>
    ''' Tag der Tätigkeit (Ortszeit)
    ''' </summary>
    Public Property Datum As DateTime
    ''' <summary>
    ''' Beginn der laufenden Zeit (UTC)
    ''' </summary>
    Public Property Start As DateTime
    Public Property Laeuft As Boolean
    Public Property Geloescht As Boolean
    Public Property Minuten As Integer
    ''' <summary>
    ''' Zeittakt in Minuten, 0 = minutengenau
    ''' </summary>
    Public Property Takt As Integer
    Public Property Stundensatz As Decimal

    ''' <summary>
    ''' Die Minuten, aufgerundet auf volle Zeittakte
    ''' </summary>
    Public ReadOnly Property AbrechenbareMinuten As Integer
        Get
            Return Zeittakt_aufrunden(Minuten, Takt)
        End Get
    End Property

    ''' <summary>
    ''' Betrag der abrechenbaren Zeit zum Stundensatz
    ''' </summary>
    Public ReadOnly Property Betrag As Decimal
        Get
            Return CDec(AbrechenbareMinuten) / 60D * Stundensatz
        End Get
    End Property

    ''' <summary>
    ''' Je angefangenem Zeittakt wird ein voller Takt gerechnet; Takt 0 = minutengenau.
    ''' </summary>
    Public Shared Function Zeittakt_aufrunden(ByVal intMinuten As Integer, ByVal intTakt As Integer) As Integer
        If intTakt <= 0 Then Return intMinuten
        Return CInt(Math.Ceiling(intMinuten / intTakt)) * intTakt
    End Function
End Class
