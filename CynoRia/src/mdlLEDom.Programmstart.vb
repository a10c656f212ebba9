' Adds a public start routine taking an integer FirmenNr to the module.
Partial Module mdlLEDom

#Region "LEDOM Programmstart"

    Public Sub LEDomStartWAT(FirmenNr As Integer)

    End Sub


#End Region 'LEDOM Programmstart END
End Module
