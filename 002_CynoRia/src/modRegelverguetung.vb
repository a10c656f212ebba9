''' <summary>
''' Regelvergütung (§§ 13, 50 RVG) neben der PKH-Vergütung (§ 49 RVG)
''' </summary>
Public Module modRegelverguetung

    ''' <summary>
    ''' Trägt in jede Zeile die Regelvergütung (Tabelle § 13 RVG) neben der PKH-Vergütung ein.
    ''' </summary>
    Public Sub Regelverguetung_berechnen(ByVal lstZeilen As List(Of clsRegelzeile), ByVal objTabelle As clsGebuehrentabelle, ByVal intRVG As Integer)
        Throw New NotImplementedException("[7/10]")
    End Sub

    ''' <summary>
    ''' Summe der PKH-Beträge (bolRegel = False) oder der Regelbeträge (bolRegel = True)
    ''' </summary>
    Public Function Summe(ByVal lstZeilen As List(Of clsRegelzeile), ByVal bolRegel As Boolean) As Decimal
        Throw New NotImplementedException("[7/10]")
    End Function

    ''' <summary>
    ''' Pauschale Nr. 7002 VV: 20 % der Gebühren, höchstens 20 €
    ''' </summary>
    Public Function Pauschale7002(ByVal decSumme As Decimal) As Decimal
        Throw New NotImplementedException("[7/10]")
    End Function

End Module
