''' <summary>
''' Vorgaben der Zeiterfassung
''' </summary>
Module modZeitVorgaben

    ''' <summary>
    ''' Tätigkeiten, wenn System\taetigkeiten.txt fehlt
    ''' </summary>
    Friend ReadOnly Property StandardTaetigkeiten As String()
        Get
            Throw New NotImplementedException("[4/10]")
        End Get
    End Property

End Module
