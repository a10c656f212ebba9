''' <summary>
''' Export der abgeschlossenen Zeiteinträge als Excel-Datei (.xlsx)
''' </summary>
Module modExcelExport

    ''' <summary>
    ''' Die abgeschlossenen Einträge der gewählten Verfahren als Tabellenzeilen
    ''' </summary>
    Friend Function Export_Eintraege(ByVal stand As clsZeitStand, ByVal lstVerfahren As List(Of clsZeitVerfahren)) As List(Of Object())
        Throw New NotImplementedException("[4/10]")
    End Function

    ''' <summary>
    ''' Die Tabellenzeilen als .xlsx-Datei schreiben
    ''' </summary>
    Friend Sub Xlsx_schreiben(ByVal strDatei As String, ByVal lstZeilen As List(Of Object()))
        Throw New NotImplementedException("[4/10]")
    End Sub

End Module
