''' <summary>
''' Zeitvergütung einer Vergütungsvereinbarung
''' </summary>
Public Module modZeitverguetung

    Public ReadOnly Property HinweisZeitnachweisTitel As String
        Get
            Throw New NotImplementedException("[5/10]")
        End Get
    End Property

    Public ReadOnly Property HinweisZeitnachweis As String
        Get
            Throw New NotImplementedException("[5/10]")
        End Get
    End Property

    ''' <summary>
    ''' Tätigkeitsliste aus System\taetigkeiten.txt
    ''' </summary>
    Public Function Taetigkeiten_laden() As List(Of String)
        Throw New NotImplementedException("[5/10]")
    End Function

    ''' <summary>
    ''' Zeilen der Zeitvergütung nach dem Datum sortieren
    ''' </summary>
    Public Sub Zeitverguetung_sortieren(ByVal lv As ListView)
        Throw New NotImplementedException("[5/10]")
    End Sub

    ''' <summary>
    ''' Minuten auf volle Zeittakte aufrunden, Takt 0 = minutengenau
    ''' </summary>
    Public Function ZeittaktMinuten(ByVal intMinuten As Integer, ByVal intTakt As Integer) As Integer
        Throw New NotImplementedException("[5/10]")
    End Function

    ''' <summary>
    ''' Betrag einer vereinbarten Auslage: Einzelbetrag mal Anzahl
    ''' </summary>
    Public Function VereinbarteAuslage(ByVal decBetrag As Decimal, ByVal decAnzahl As Decimal) As Decimal
        Throw New NotImplementedException("[5/10]")
    End Function

End Module
